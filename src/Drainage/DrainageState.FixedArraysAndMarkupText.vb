' Holds the drainage program's shared state as public module fields: fixed-size arrays and a few
' scalar settings that other code can read and write directly. It also provides xprint, which
' draws a string onto a Graphics one character at a time and reads inline % codes to switch font
' size or style. CurrentValue and MaxValue form a pair over two stored values: each write to
' CurrentValue can also raise the stored maximum that MaxValue returns.
Imports System.Drawing.Printing
Imports ClientDll
Imports System.Data.OleDb
Imports System.Drawing.Text

Namespace Drainage
Partial Module DrainageState
    ''' <summary>
    ''' Starts as an empty list, so a loop over it finds nothing until entries are added.
    ''' </summary>
    Public JapaneseCalendars As New List(Of LocalJapaneseCalendar)
    ''' <summary>
    ''' Read once, when the module is initialised, from the folder of the running application.
    ''' </summary>
    Public AppPath As String = My.Application.Info.DirectoryPath
    Public PreViewFlag As Integer = 0
    Public IyoshiTY As Integer = 0
    ''' <summary>
    ''' A Visual Basic bound is the highest index, not the count: TATEP(31) holds 32 elements (0 to
    ''' 31), and XGrid1(22, 11) below is 23 by 12; the same holds for every array here.
    ''' </summary>
    Public TATEP(31) As Integer
    Public PzX1Values(5) As Single
    Public PzY1Values(5) As Single
    Public PzX2Values(4) As Single
    Public PzY2Values(4) As Single
    Public XGrid1(22, 11) As Single
    Public YGrid1(22, 11) As Single
    Public XAxis(10) As Single
    Public YAxis(11) As Single
    Public FontNameS(6) As String
    Public ColumnLabels(6) As String
    Public Code(13) As String
    Public HydroNames(13) As String
    Public HydroMatrix(11, 11) As String
    Public HydroMinMatrix(11, 11) As String
    Public HYDRS(13) As String
    Public SISETU(13) As String
    Public MSISETU(11, 11) As String
    Public SEKKEINAME(14) As String
    Public RYUNAME(6) As String
    Public BANGOS(11) As String
    Public SIKEMEI(21) As String
    Public SectionX(3) As String
    Public SectionX3(3) As String
    Public SectionXMatrix1(3, 3) As String
    Public SectionXMatrix2(3, 3) As String
    Public ParameterItems(22) As String
    Public IRNN(16) As String
    Public AREASS(21) As String
    Public MODELMAIN(11) As Integer
    Public IPCOMAX(11, 11) As Integer
    ''' <summary>
    ''' Apart from the zero flags, these two are the only numeric fields with set starting values;
    ''' every other number starts at zero and every string element starts as Nothing.
    ''' </summary>
    Public POINTSETNO As Single = 2
    Public POINTSET As Double = 0.926
    Public FontPoint(4) As String
    Public LevelIndex(11, 11) As Integer
    Public IPAGENO As Integer = 0
    Public IKAISHIPAGE As Integer = 0
    Public FlowAreaMatrix(11, 11) As Integer
    Public PointNumbers(11) As Integer

    Public IERRM(3) As Integer
    Public SITWINM(3) As Integer
    Public SIMAXM(3) As Integer
    Public DataIndex1(13) As Integer
    Public IMON(13) As Integer
    Public MonthStart(13) As Integer
    Public IMOND(13) As Integer
    Public StartIndex(11) As Integer
    Public ISTCO(11, 11) As Integer
    Public ICOL(9) As Long
    Public ISTYLE(9) As Integer
    Public LineWidths(9) As Single
    Public EntryRyu(21) As Integer
    Public TISS(51) As Integer

    ''' <summary>
    ''' Returns how far the pen moved right. Every character advances by the current font size times
    ''' Tuning, whatever its glyph width. Text is always drawn in black, and the caller keeps
    ''' ownership of StrFont.
    ''' </summary>
    Public Function xprint(xpr As PictureBox, Msg As String, G As Graphics, DrawPointX As Integer, DrawPointY As Integer, Tuning As Double, StrFont As Font) As Integer
        ' Only the family and size are copied, so bold, italic or underline on StrFont is not
        ' carried into the output.
        Dim TmpFont As New Drawing.Font(StrFont.FontFamily, StrFont.Size)
        Dim BaseFontSize As Single = TmpFont.Size
        Dim I As Integer
        Dim Strs As String
        ' Drops one trailing semicolon before drawing; any earlier semicolons are drawn as
        ' ordinary characters.
        If Right(Msg, 1) = ";" Then
            Msg = Mid(Msg, 1, Len(Msg) - 1)
        End If
        Dim fntTemp As New Drawing.Font(TmpFont.FontFamily, TmpFont.Size)
        Dim DrawPoint As New Point(DrawPointX, DrawPointY)
        For I = 1 To Len(Msg)
            Strs = Mid(Msg, I, 1)
            If Strs = "%" Then
                Dim OldFont As Drawing.Font = fntTemp
                ' Steps onto the code letter, which is matched without regard to case. A lone % at
                ' the very end makes Mid return an empty string, so no case matches and the font
                ' stays as it was.
                I = I + 1
                Select Case UCase(Mid(Msg, I, 1))
                    Case "U"
                        ' Style codes build on TmpFont, the font of the last drawn character, not
                        ' on fntTemp. So in "%L%BX", X is drawn bold at the earlier size and the
                        ' %L change is lost.
                        fntTemp = New Drawing.Font(TmpFont, FontStyle.Underline)
                    Case "L"
                        ' Size codes rebuild from the family alone, so they clear any style. With
                        ' base size 12: L gives 18, S gives 6, M gives 8 and N gives 12.
                        fntTemp = New Drawing.Font(TmpFont.FontFamily, CSng(BaseFontSize * 1.5))
                    Case "S"
                        fntTemp = New Drawing.Font(TmpFont.FontFamily, BaseFontSize / 2)
                    Case "M"
                        fntTemp = New Drawing.Font(TmpFont.FontFamily, BaseFontSize * 2 / 3)
                    Case "B"
                        fntTemp = New Drawing.Font(TmpFont, FontStyle.Bold)
                    Case "I"
                        fntTemp = New Drawing.Font(TmpFont, FontStyle.Italic)
                    Case "N"
                        fntTemp = New Drawing.Font(TmpFont.FontFamily, BaseFontSize)
                    ' "%%" draws a literal percent sign at base size and moves the pen like any
                    ' other character.
                    Case "%"
                        fntTemp = New Drawing.Font(TmpFont.FontFamily, BaseFontSize)
                        G.DrawString("%", fntTemp, Brushes.Black, DrawPoint)
                        DrawPoint = New Point(CInt(DrawPoint.X + fntTemp.Size * Tuning), DrawPoint.Y)
                End Select
                ' The replaced font is released only if it is neither the new font nor TmpFont,
                ' because TmpFont is still needed as the base for later style codes.
                If OldFont IsNot fntTemp AndAlso OldFont IsNot TmpFont Then
                    OldFont.Dispose()
                End If
            Else
                G.DrawString(Strs, fntTemp, Brushes.Black, DrawPoint)
                ' Fixed-pitch advance: with size 10 and Tuning 0.8, each character moves the pen 8
                ' units. CInt rounds the result, so a fractional advance is rounded on every
                ' character.
                DrawPoint = New Point(CInt(DrawPoint.X + fntTemp.Size * Tuning), DrawPoint.Y)
                ' After a character is drawn, the current font becomes the new base. The old base
                ' is released unless it is the same object.
                If TmpFont IsNot fntTemp Then
                    TmpFont.Dispose()
                End If
                TmpFont = fntTemp
            End If
        Next
        fntTemp.Dispose()
        TmpFont.Dispose()
        ' The width actually drawn. For "AB" at size 10 with Tuning 1, the result is 20.
        Return DrawPoint.X - DrawPointX
    End Function
    Public MIKEQ(11, 11) As Integer
    Public MikeRowCounts(11) As Integer
    Public MIKEBANGO(11, 11) As Integer
    Public MIKEBANGO2(11, 11) As Integer
    Public TOTATU(13) As Single
    Public MTOTATU(11, 11) As Single
    Public SourceLoads(3) As Single
    Public SRC1M(3) As Single
    Public SRC2M(3) As Single
    Public SedimentDepths(3) As Single
    Public SecondaryTimes(51) As Single
    Public FlowQuantities(16) As Single
    Public SWOND(51) As Single
    Public SOND(11) As Single
    Public SlopeVelocities(11) As Single
    Public SlopeVelocityV15(11) As Single
    Public VelocityTable(51) As Single
    Public VelocityV15Table(51) As Single
    Public Discharge15(51) As Single
    Public Area15(51) As Single

    Public SMENSEKIS(21) As Double

    Public SFCAS(21) As Single
    Public EntryVcc(21) As Double
    Public EntryVcc1(21) As Double
    Public EntryVcc2(21) As Double
    Public VelocityCoefficients3(21) As Double
    Public DischargeCoefficients(21) As Double
    Public DischargeCoefficients1(21) As Double
    Public DischargeCoefficients2(21) As Double
    Public DischargeCoefficients3(21) As Double
    Public EntryRcc(21) As Double
    Public ResistanceCoefficients1(21) As Double
    Public ResistanceCoefficients2(21) As Double
    Public ResistanceCoefficients3(21) As Double
    Public ResistanceCoefficients4(21) As Double
    Public SlopeResistances(21) As Double
    Public VelocityValues(3) As Double
    Public MaxVelocities(16) As Double
    Public LogSamples(3) As Double

    Public SectionX44Values(16) As Double
    Public AreaM1(3) As Double
    Public AreaM2(3) As Double
    Public AreaM3(3) As Double
    Public OffsetM1(3) As Double
    Public OffsetM2(3) As Double
    Public OffsetM3(3) As Double
    Public OffsetM4(3) As Double
    Public OffsetMatrix(3, 3) As Double
    Public VelocityM(3) As Double
    Public MaxVelocityMatrix(4, 4) As Double
    Public Distances(51) As Double
    Public TSOKUDO(51) As Double
    Public Depths(51) As Double
    Public ThicknessLayers(51) As Double
    Public Ratios1(51) As Double
    Public Ratios2(51) As Double
    Public RoughnessValues(51) As Double
    Public TREE(51) As Double
    Public TimeCoefficients(51) As Double
    Public PTANI(22) As Double
    Public PercentCapacity(6, 22) As Double
    Public PeakValues(6, 22) As Double
    Public PvAccumulated(6, 22) As Double
    Public PcAccumulated(6, 22) As Double
    Public PvTotals(22) As Double
    Public PvRateTotals(22) As Double
    Public PCTOTL(22) As Double
    Public PCRTOTL(22) As Double
    Public SpacingDistances(16) As Double
    Public IRRA(16) As Double
    Public IrrigationB(16) As Double
    Public IRRN(16) As Double
    Public SIMENSEKI(51) As Double
    Public STANSUIH(51) As Double
    Public SINTOQ(51) As Double
    Public HHABA(51) As Single
    Public HeightQcl(51) As Single
    Public HeightWallLevels(51) As Single
    Public StorageSurplus(51) As Single

    Public IPAGER As Integer = 0
    Public ICOLORR As Integer = 0
    ''' <summary>
    ''' NENS and URYOS have the same 32 by 202 shape, so the same index pair works in both.
    ''' </summary>
    Public NENS(31, 201) As String
    Public URYOS(31, 201) As Single
    Public Durations(31) As Integer

    Public SSHORIKUN(21) As String
    Public SCAM1(21) As Double
    Public SCAM2(21) As Double
    Public SKTREN(21) As Double
    Public SKMASU(21) As Double
    Public SKHOSO(21) As Double
    Public SQTREN(21) As Double
    Public SQMASU(21) As Double
    Public SQHOSO(21) As Double
    Public SkQsin(21) As Double
    Public SINYOKO(7, 6) As Single
    Public SINTATE(7, 6) As Single
    Public SINKANEN(7, 6) As Single
    Public SINSHU(7, 6) As Single
    Public SINSUI(7, 6) As Single
    Public SINME(7, 6) As Single
    Public SINKUGEKI(7, 6) As Single
    Public SINTATY(7, 6) As Single
    Public SINKANTAKASA(7, 6) As Single
    Public ISINICHIT(7, 6) As Integer
    Public SUIATSUPRA(7, 6) As Single
    Public SINTANI(7, 6) As Single
    Public SinFormulaHc(7, 6) As Single
    Public SINSIKIKC(7, 6) As Single
    Public SINSIKITKC(7, 6) As Single
    Public SINKF(7, 6) As Single
    Public SINKFS(7, 6) As String
    Public SINKFSS(7, 6) As String
    Public SINKFAS(7, 6) As String
    Public SINKFBS(7, 6) As String

    ''' <summary>
    ''' Getting returns SavedCellValue converted to Double. Setting stores the new value and also
    ''' pushes SavedCellText up when the new value is larger.
    ''' </summary>
    Public Property CurrentValue As Double
        Get
            Return CDbl(SavedCellValue)
        End Get
        Set(value As Double)
            SavedCellValue = value
            ' The stored maximum only ever rises here. Setting 5 and then 3 leaves MaxValue at 5
            ' while CurrentValue becomes 3.
            If value > SavedCellText Then
                SavedCellText = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the highest value seen through CurrentValue's setter, or whatever SavedCellText held
    ''' if no larger value has been set.
    ''' </summary>
    Public ReadOnly Property MaxValue As Double
        Get
            Return CDbl(SavedCellText)
        End Get
    End Property
End Module
End Namespace
