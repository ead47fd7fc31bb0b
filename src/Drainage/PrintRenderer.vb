' Lays out formula text with superscripts, fractions, root signs, dimension arrows and simple
' shapes for printing. Nothing is drawn directly: each item is converted from millimetres to
' hundredths of an inch and recorded on PrintPageData through SetStrData, SetLinData, SetCirData
' or SetPlyData. Text is measured with a Graphics over canvas in millimetre page units, using
' NowPictureBox's font, which DrawDoubleFraction, RutoQ and DrawRadicalFraction replace as a side
' effect. The formula routines measure their pieces, place each one with PrnTani and each bar with
' PrnLine, and leave the next free position in XXX1 (sometimes YYY1). Module flags ITangle,
' AngleTenths and Iunderline shape the next text drawn, and most drawing calls push
' NowPageVerticalPosition down to the lowest extent drawn.
Imports System.Drawing.Drawing2D
Namespace Drainage
Module PrintRenderer

    ''' <summary>
    ''' Current page recorder that receives every text, line, circle and polygon item produced here.
    ''' </summary>
    Public PrintPageData As RainStrength.PrintData

    ''' <summary>
    ''' Scratch copies of the two corner or end points, written by PrnLine, PrnEllipse, PrnBoxPaint
    ''' and Poligon just before conversion to printer units.
    ''' </summary>
    Dim PSX1 As Single

    Dim PSY1 As Single

    Dim PSX2 As Single

    Dim PSY2 As Single

    ''' <summary>
    ''' Loop index over the fifteen superscript token kinds in PrnTani; after the loop it is reused
    ''' as a position offset of -1, 0 or 1.
    ''' </summary>
    Dim Tashir As Integer

    ''' <summary>
    ''' Position of the first "^" in PrnTani's input; later reused as a loop counter and as the
    ''' count of spaces taken out of the text.
    ''' </summary>
    Dim Tanii As Integer

    ''' <summary>
    ''' Last character position of the "^^" token (one before the next space, or the string end).
    ''' </summary>
    Dim Tashijj As Integer

    ''' <summary>
    ''' Length of the exponent that follows "^^", used as the superscript length for token kind 15.
    ''' </summary>
    Dim Tashij As Integer

    ''' <summary>
    ''' Tashii, Tashil and Tanki are the start, end and step of the token loop; they are also reused
    ''' afterwards as positions of " +" and " -".
    ''' </summary>
    Dim Tashil As Integer

    Dim Tashii As Integer

    Dim Tanki As Integer

    ''' <summary>
    ''' Number of superscripts found in the current PrnTani call, and the count of filled slots in
    ''' LCL, tx8 and LCR.
    ''' </summary>
    Dim lcount As Integer

    Dim Tashik As Integer

    ''' <summary>
    ''' Size of the most recently measured text, in millimetres.
    ''' </summary>
    Dim textW As Single
    Dim textH As Single
    ''' <summary>
    ''' hsWork is the text height being shrunk to fit a width; hsUsed is the height finally used,
    ''' which sets the size of the superscripts.
    ''' </summary>
    Dim hsWork As Single
    Dim hsUsed As Single
    ''' <summary>
    ''' Height of the first superscript at its reduced size; superscripts are raised by a quarter of
    ''' it.
    ''' </summary>
    Dim h2 As Single
    Dim txtX1 As Single
    Dim txtY1 As Single

    Public Const fatLineWide = 0.4

    ''' <summary>
    ''' Working copy of the text in which superscript digits are blanked out and exponent markers
    ''' are removed.
    ''' </summary>
    Dim tlstrng As String

    ''' <summary>
    ''' Rotation in tenths of a degree, applied to text while ITangle is 2; SunposenP sets it from
    ''' the slope of a dimension line.
    ''' </summary>
    Dim AngleTenths As Single

    Public PrintPages As New List(Of RainStrength.PrintData)
    Public NowPictureBox As New PictureBox
    Public PictureBoxSize As Size = New Size(100, 100)
    ''' <summary>
    ''' Bitmap used only to create Graphics objects for text measurement; its pixels are never
    ''' recorded.
    ''' </summary>
    Public canvas As New Bitmap(100, 100)
    ''' <summary>
    ''' Lowest point drawn so far on the page, in millimetres, kept as a high-water mark by the
    ''' RStxt overloads.
    ''' </summary>
    Public NowPageVerticalPosition As Double = 0

    ''' <summary>
    ''' When PrnText is asked to draw below this Y, it first starts a new page.
    ''' </summary>
    Public PageMaxVerticalPosition As Double = 0

    ''' <summary>
    ''' Parallel arrays for up to 11 superscripts (slots 1 to 11): LCL holds the character position
    ''' and later the X offset in mm, tx8 the superscript text, and LCR the token kind; a twelfth
    ''' superscript would index past the upper bound.
    ''' </summary>
    Dim LCL(11) As Integer
    Dim tx8(11) As String
    Dim LCR(11) As Integer

    ''' <summary>
    ''' Twips to millimetres at 56.7 twips per mm, e.g. 567 twips give 10 mm; tw is an Object, so
    ''' the division relies on late-bound numeric conversion.
    ''' </summary>
    Public Function Mmftwips(ByVal tw As Object) As Single
        Dim mm As Single = tw / 56.7
        Return mm
    End Function

    ''' <summary>
    ''' Converts a height in millimetres to a font size in points (0.35278 mm per point) scaled by
    ''' POINTSET; with POINTSET at 1, 3.5278 mm gives 10 pt.
    ''' </summary>
    Public Function Pointfmm(ByVal mm As Single) As Single
        Dim pt As Single = mm / 0.35278 * POINTSET
        Return pt
    End Function

    ''' <summary>
    ''' Inverse of Pointfmm: points back to millimetres under the same POINTSET scale.
    ''' </summary>
    Public Function PointToMM(ByVal P As Single) As Single
        Return P * 0.35278 / POINTSET
    End Function

    Public Function TwipsFromMm(ByVal mm As Single) As Single
        Dim tw As Single = mm * 56.7
        Return tw
    End Function

    ''' <summary>
    ''' Millimetres to hundredths of an inch (100 / 25.4 = 3.93701), the unit of every point given
    ''' to PrintPageData; for example, 25.4 mm gives 100.
    ''' </summary>
    Public Function MmToPrinter(ByVal mm As Single) As Single
        Dim dots As Single = mm * 3.93701
        Return dots
    End Function

    ''' <summary>
    ''' Draws t at (X, Y) mm and lifts its exponents into smaller superscripts. Unit tokens such as
    ''' "cm2" and "m3", fixed "**" powers, and one free "^^" exponent are each found and blanked (or
    ''' stripped of markers) in a working copy. The copy is recorded as the base line, then each
    ''' exponent is recorded at two thirds of the text height, offset by the measured width of the
    ''' text before it. If w is positive the height is shrunk until the text fits w mm. p is not
    ''' read.
    ''' </summary>
    Sub PrnTani(ByVal X As Single, ByVal Y As Single, ByVal w As Integer, ByVal t As String, Optional ByVal p As Single = 0, Optional ByVal H As Single = 0, Optional ByVal Col As Long = 0)

        Dim g1 As Graphics

        ' The Graphics is used only to measure text; because PageUnit is millimetres, the measured
        ' widths can be compared with w and added to X directly.
        g1 = Graphics.FromImage(canvas)

        g1.PageUnit = GraphicsUnit.Millimeter

        Dim font1 As Font

        font1 = New Font(NowPictureBox.Font.FontFamily, NowPictureBox.Font.Size)

        Dim angleEnable As Boolean = False
        Dim AngleDegree As Integer = 0
        ' ITangle 1 rotates the text -90 degrees; ITangle 2 uses AngleTenths / 10, which is stored
        ' into an Integer and so rounds to whole degrees.
        Select Case ITangle
            Case 1
                angleEnable = True
                AngleDegree = -90

            Case 2
                angleEnable = True
                AngleDegree = AngleTenths / 10

        End Select

        ' Iunderline acts once: it is reset to 0 at the end of this routine.
        If Iunderline = 1 Then
            font1 = New Font(font1.FontFamily, font1.Size, FontStyle.Underline)
        End If

        ' H is a height in mm; 0 keeps the picture box font size.
        If H > 0 Then
            font1 = New Font(NowPictureBox.Font.FontFamily, Pointfmm(H), font1.Style)
        End If
        hsUsed = H

        ' Shrinks in 0.1 mm steps down to a floor of 0.5 mm. For example, H = 4 with text 22 mm
        ' wide and w = 20 tries 3.9, 3.8 and so on until the width is 20 or less. With H = 0,
        ' hsWork starts at 0 and the loop never runs.
        If w > 0 Then
            hsWork = H
            Do While g1.MeasureOnPage(t, font1).Width > w And hsWork > 0.5
                hsWork = hsWork - 0.1
                font1 = New Font(NowPictureBox.Font.FontFamily, Pointfmm(hsWork), font1.Style)
                If hsWork <= 0.5 Then
                    Exit Do
                End If
            Loop
            hsUsed = hsWork
        End If

        Dim Tashis As String

        ' Isolates the "^^" token. For t = "Q=A^^2.5 +B", the first "^" is at 4 and the next space
        ' at 9, so Tashijj = 8, Tashis = "^^2.5" and Tashij = 3, the exponent length. If no space
        ' follows, the token runs to the end of t.
        If InStr(1, t, "^^") > 0 Then

            Tanii = InStr(1, t, "^")

            Tashijj = InStr(Tanii, t, " ") - 1

            If Tashijj <= 0 Then
                'スペース無し、かつ　終わりに ^印有の場合
                Tashijj = Len(t)
            End If

            Tashis = Mid(t, Tanii, Tashijj - Tanii + 1)
            Tashij = Tashijj - Tanii - 1
            ' When the text also has " +" or " -", the token kinds are scanned from 15 down to 1,
            ' so the "^^" exponent becomes entry 1. The gap-tightening step after the loop depends
            ' on that.
            If (InStr(1, t, "^^ ") > 0 Or InStr(1, t, "^^") > 0) And (InStr(1, t, " +") > 0 Or InStr(1, t, " -") > 0) Then
                Tashil = 1
                Tashii = 15
                Tanki = -1
            Else
                Tashil = 15
                Tashii = 1
                Tanki = 1
            End If

        Else
            ' Without "^^", kind 15 is skipped because it has no token to search for.
            Tashij = 0
            Tashil = 14
            Tashii = 1
            Tanki = 1
        End If

        tlstrng = t

        lcount = 0

        ' Each kind gives the search token stxt, the mc characters before the superscript, and sl,
        ' the superscript length. Kind 1 ("cm2") runs before kind 2 ("m2"), and kind 3 before kind
        ' 4. After "cm2" is blanked to "cm ", it cannot match again as "m2".
        For Tashir = Tashii To Tashil Step Tanki

            Dim stxt As String = ""
            Dim mc As Integer = 0
            Dim sl As Integer = 0
            Select Case Tashir
                Case 1
                    stxt = "cm2"
                    mc = 2
                    sl = 1
                Case 2
                    stxt = "m2"
                    mc = 1
                    sl = 1
                Case 3
                    stxt = "cm3"
                    mc = 2
                    sl = 1
                Case 4
                    stxt = "m3"
                    mc = 1
                    sl = 1
                Case 5
                    '４乗 xx**4
                    stxt = "**4"
                    mc = 2
                    sl = 1

                Case 6
                    '２乗 xx**2
                    stxt = "**2"
                    mc = 2
                    sl = 1
                Case 7
                    '１.5乗 xx**1.5
                    stxt = "**1.5"
                    mc = 2
                    sl = 3

                Case 8
                    'ルート xx**0.5
                    stxt = "**0.5"
                    mc = 2
                    sl = 3

                Case 9
                    stxt = "**0.6"
                    mc = 2
                    sl = 3

                Case 10
                    stxt = "**0.7"
                    mc = 2
                    sl = 3

                Case 11
                    stxt = "**0.22"
                    mc = 2
                    sl = 4

                Case 12
                    stxt = "**-3"
                    mc = 2
                    sl = 2

                Case 13
                    stxt = "**-4"
                    mc = 2
                    sl = 2

                Case 14
                    stxt = "**n/m"
                    mc = 2
                    sl = 3

                Case 15
                    stxt = Tashis
                    mc = 2
                    sl = Tashij

            End Select

            ' The search is repeated after each replacement, so every occurrence of the token is
            ' handled; blanking the match stops it from being found again.
            Tashik = InStr(tlstrng, stxt)

            Do Until Tashik = 0

                lcount = lcount + 1

                ' Records the 1-based position of the superscript's first character and its text;
                ' for "cm2" that is the "2", with mc = 2.
                LCL(lcount) = Tashik + mc

                tx8(lcount) = Mid(stxt, mc + 1, sl)

                LCR(lcount) = Tashir

                ' For "**" and "^^" kinds, the two marker characters are cut out. For "x**2+1",
                ' kind 6 gives "x2+1", the entry position drops from 4 to 2, and blanking then
                ' leaves "x +1" with "2" drawn above after "x".
                If Tashir >= 5 Then
                    tlstrng = Mid(tlstrng, 1, Tashik - 1) + Mid(tlstrng, Tashik + 2, Len(tlstrng))
                    LCL(lcount) = LCL(lcount) - 2


                    ' Cutting two characters moves text to the right of the cut. If the previous
                    ' entry lies right of this one, the marker-kind entries recorded before it are
                    ' shifted left by 2 to follow.
                    If lcount > 1 AndAlso LCL(lcount - 1) > LCL(lcount) Then
                        Dim jj = lcount - 1

                        For Tanii = 1 To jj
                            If LCR(Tanii) >= 5 Then
                                LCL(Tanii) = LCL(Tanii) - 2
                            End If
                        Next Tanii

                    End If

                    tlstrng = MidStatement(tlstrng, Tashik, Space(sl))

                Else

                    ' Unit tokens keep their letters; only the exponent digits after them are
                    ' blanked.
                    tlstrng = MidStatement(tlstrng, Tashik + mc, Space(sl))

                End If

                Tashik = InStr(tlstrng, stxt)

            Loop

        Next Tashir

        ' textW and textH keep the size of the final base string for later reads.
        Dim fontSize = g1.MeasureOnPage(tlstrng, font1)
        textW = fontSize.Width
        fontSize = g1.MeasureOnPage(tlstrng, font1)
        textH = fontSize.Height

        txtX1 = X
        txtY1 = Y

        ' Point takes integer coordinates, so positions are rounded to whole hundredths of an
        ' inch.
        Dim pt As New Point(MmToPrinter(txtX1), MmToPrinter(txtY1))

        ' Applies only to a "^^" exponent in text that also has " +" or " -".
        If Tanki = -1 Then

            ' For an exponent of 6 or more characters, such as "0.1234", Tanii = 2. Unless the
            ' text has "(ti", everything from the first superscript up to the later of " +" and "
            ' -" is replaced by Tashij - Tanii spaces, so the base line leaves a smaller gap.
            Tanii = Int(Tashij / 3)
            If Tanii > 1 Then

                If InStr(tlstrng, "(ti") = 0 Then

                    Tashijj = InStr(1, tlstrng, " +")
                    Tashil = InStr(1, tlstrng, " -")
                    If Tashijj > Tashil Then
                        Tashii = Tashijj
                    Else
                        Tashii = Tashil
                    End If

                    If Tashii > 0 Then
                        tlstrng = Left(tlstrng, LCL(1) - 1) + Space(Tashij - Tanii) + Mid(tlstrng, Tashii, Len(tlstrng))
                    End If

                    ' Tashir becomes the position offset used for the second superscript below. If
                    ' "(ti" blocks the rewrite, it keeps its loop-exit value of 0.
                    Tashir = -1
                End If
            Else
                Tanii = 0
                Tashir = 1
            End If

            ' Shrinks the second superscript's blank gap to two thirds of its length, matching the
            ' reduced font; for tx8(2) = "2.5", three spaces become two. At most 50 following
            ' characters are kept.
            If lcount > 1 AndAlso tx8(2) <> "" Then
                If Mid(tlstrng, LCL(2) + Tashir + Len(tx8(2)), 50) <> "" Then
                    tlstrng = Mid(tlstrng, 1, LCL(2) - 1) + Space(Int(Len(tx8(2)) * 2 / 3)) + Mid(tlstrng, LCL(2) + Tashir + Len(tx8(2)), 50)
                End If
            End If


        Else
            Tanii = 0
        End If

        ' Records the base line with all exponents blanked; the superscripts are recorded
        ' separately below.
        PrintPageData.SetStrData(tlstrng, pt, font1,
 QBColorToBrush(Col), angleEnable, AngleDegree)

        ' Extends the page high-water mark by the base line's bottom edge.
        RStxt(txtY1, tlstrng, font1)

        If lcount > 0 Then
            For Tashir = 1 To lcount
                ' Turns each character position into the width of the text before it. LCL is an
                ' Integer array, so the offset is rounded to whole millimetres.
                LCL(Tashir) = g1.MeasureOnPage(Left(tlstrng, LCL(Tashir) - 1), font1).Width
                ' The second superscript moves left by the width of the Tanii spaces taken out of
                ' the gap.
                If Tanii > 0 And Tashir = 2 Then LCL(Tashir) = LCL(Tashir) - g1.MeasureOnPage(Space(Tanii), font1).Width
            Next Tashir

            If hsUsed > 0 Then
                ' The superscript font is two thirds of the height used for the base line. It is
                ' built without a style, so underlining does not carry over. With H = 0, the base
                ' font is kept.
                font1 = New Font(NowPictureBox.Font.FontFamily, Pointfmm(hsUsed * 2 / 3))
            End If
            fontSize = g1.MeasureOnPage(tx8(1), font1)

            h2 = fontSize.Height

            For Tashir = 1 To lcount

                ' Each superscript sits 0.1 mm after its offset and a quarter of its own height
                ' above the base line's Y.
                pt = New Point(MmToPrinter(txtX1 + LCL(Tashir) + 0.1), MmToPrinter(txtY1 - h2 / 4))
                PrintPageData.SetStrData(tx8(Tashir), pt, font1,
 QBColorToBrush(Col), angleEnable, AngleDegree)
                RStxt(txtY1 - h2 / 4, tx8(Tashir), font1)
            Next Tashir
        End If

        Iunderline = 0
        g1.Dispose()
    End Sub
    ''' <summary>
    ''' Records plain text at (X, Y) mm, starting a new page first when Y lies below
    ''' PageMaxVerticalPosition. Unlike PrnTani, it does not parse superscripts and does not shrink
    ''' to fit a width. p is not read.
    ''' </summary>
    Sub PrnText(ByVal X As Single, ByVal Y As Single, ByVal w As Integer, ByVal t As String, Optional ByVal p As Integer = 0, Optional ByVal H As Double = 0, Optional ByVal Col As Long = 0)

        Dim g1 As Graphics

        g1 = Graphics.FromImage(canvas)

        g1.PageUnit = GraphicsUnit.Millimeter

        Dim font1 As Font

        font1 = New Font(NowPictureBox.Font.FontFamily, NowPictureBox.Font.Size)

        Dim angleEnable As Boolean = False
        Dim AngleDegree As Integer = 0

        ' On overflow, PRPAGE(1) advances the page counter and PrintNewPage opens a new page.
        ' CurrentValue is reset to 0 and the text moves to the top margin PageY1, so the caller's
        ' Y is not used.
        If Y > PageMaxVerticalPosition Then
            'ページの最大値を超える場合改頁
            PRPAGE(1)

            Call PrintNewPage()

            CurrentValue = 0

            Y = PageY1


        End If

        ' Rotation follows the same ITangle and AngleTenths rules as PrnTani.
        Select Case ITangle
            Case 1
                angleEnable = True
                AngleDegree = -90

            Case 2
                angleEnable = True
                AngleDegree = AngleTenths / 10

        End Select

        If H > 0 Then
            font1 = New Font(NowPictureBox.Font.FontFamily, Pointfmm(H))
        End If
        ' With a width given, only hsWork and hscheck are set to H; the text itself is not
        ' resized.
        If w > 0 Then

            hsWork = H
            hscheck = hsWork

        End If

        Dim fontSize = g1.MeasureOnPage(t, font1)
        textW = fontSize.Width

        fontSize = g1.MeasureOnPage(t, font1)
        textH = fontSize.Height



        txtX1 = X
        txtY1 = Y

        Dim pt As New Point(MmToPrinter(txtX1), MmToPrinter(txtY1))

        PrintPageData.SetStrData(t, pt, font1,
        QBColorToBrush(Col), angleEnable, AngleDegree)


        RStxt(txtY1, t, font1)

        g1.Dispose()


    End Sub
    ''' <summary>
    ''' Records one segment between two mm points, coloured by QBColorToColor(Col) and dashed
    ''' according to Stl. Wid is not read. The lower end of the segment moves the page high-water
    ''' mark.
    ''' </summary>
    Sub PrnLine(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Wid As Single, Optional ByVal Stl As Integer = 0, Optional ByVal Col As Long = 0)

        PSX1 = X1

        PSY1 = Y1

        PSX2 = X2

        PSY2 = Y2
        Dim pen1 As New Pen(QBColorToColor(Col))

        pen1.DashStyle = VB6DrawStyleToDashStyle(Stl)

        Dim pt1 = New Point(MmToPrinter(PSX1), MmToPrinter(PSY1))
        Dim pt2 = New Point(MmToPrinter(PSX2), MmToPrinter(PSY2))

        PrintPageData.SetLinData(pt1, pt2, pen1)



        RStxt(If(Y1 > Y2, Y1, Y2))

    End Sub
    ''' <summary>
    ''' Records a circle centred at (X1, Y1) with radius Hankei, as its bounding square: top-left
    ''' corner (X1 - r, Y1 - r) and side 2r. The outline pen uses colour 0 and the fill brush uses
    ''' Col. The circle's bottom edge, Y1 + r, becomes the high-water mark.
    ''' </summary>
    Sub PrnCircle(ByVal X1 As Single, ByVal Y1 As Single, _
 ByVal Hankei As Single, _
 ByVal Kaishi As Single, ByVal Owari As Single, ByVal Wid As Single, ByVal Stl As Integer, ByVal Col As Long)

        Dim X0 As Single, Y0 As Single, R1 As Single

        X0 = X1 - Hankei

        Y0 = Y1 - Hankei

        R1 = Hankei
        Dim pen1 As New Pen(QBColorToColor(0))

        Dim pt = New Point(MmToPrinter(X0), MmToPrinter(Y0))
        Dim sz = New System.Drawing.Size(MmToPrinter(R1 * 2), MmToPrinter(R1 * 2))

        PrintPageData.SetCirData(pt, sz, pen1, True, QBColorToBrush(Col))


        RStxt(Y1 + Hankei)

    End Sub

    ''' <summary>
    ''' Records exactly the same circle data as PrnCircle, including the fill flag True.
    ''' </summary>
    Sub PrnCirclePaint(ByVal X1 As Single, ByVal Y1 As Single, _
ByVal Hankei As Single, _
ByVal Kaishi As Single, ByVal Owari As Single, ByVal Wid As Single, ByVal Stl As Integer, ByVal Col As Long)

        Dim X0 As Single, Y0 As Single, R1 As Single

        X0 = X1 - Hankei

        Y0 = Y1 - Hankei

        R1 = Hankei
        Dim pen1 As New Pen(QBColorToColor(0))

        Dim pt = New Point(MmToPrinter(X0), MmToPrinter(Y0))
        Dim sz = New System.Drawing.Size(MmToPrinter(R1 * 2), MmToPrinter(R1 * 2))

        PrintPageData.SetCirData(pt, sz, pen1, True, QBColorToBrush(Col))


        RStxt(Y1 + Hankei)

    End Sub

    ''' <summary>
    ''' Records an ellipse in the box from (X1, Y1) to (X2, Y2), passed as a corner plus a size, so
    ''' X2 and Y2 are expected to be the larger coordinates.
    ''' </summary>
    Sub PrnEllipse(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Kaishi As Single, ByVal Owari As Single, ByVal Wid As Single, ByVal Stl As Integer, ByVal Col As Long)
        PSX1 = X1

        PSY1 = Y1

        PSX2 = X2

        PSY2 = Y2

        Dim pen1 As New Pen(QBColorToColor(0))

        Dim pt = New Point(MmToPrinter(PSX1), MmToPrinter(PSY1))
        Dim sz = New System.Drawing.Size(MmToPrinter(PSX2 - PSX1), MmToPrinter(PSY2 - PSY1))

        PrintPageData.SetCirData(pt, sz, pen1, True, QBColorToBrush(Col))

        RStxt(Y2)

    End Sub

    ''' <summary>
    ''' Draws the rectangle as four PrnLine segments in order, so each side separately updates the
    ''' high-water mark.
    ''' </summary>
    Sub PrnBox(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Wid As Single, Optional ByVal Stl As Integer = 0, Optional ByVal Col As Long = 0)

        PrnLine(X1, Y1, X2, Y1, Wid, Stl, Col)
        PrnLine(X2, Y1, X2, Y2, Wid, Stl, Col)
        PrnLine(X2, Y2, X1, Y2, Wid, Stl, Col)
        PrnLine(X1, Y2, X1, Y1, Wid, Stl, Col)

    End Sub

    ''' <summary>
    ''' Records the box through the same SetCirData recorder as the circles, but passes False where
    ''' the circle routines pass True, with the pen and brush both coloured by Col.
    ''' </summary>
    Sub PrnBoxPaint(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Stl As Integer, ByVal Col As Long)

        PSX1 = X1

        PSY1 = Y1

        PSX2 = X2

        PSY2 = Y2
        Dim pen1 As New Pen(QBColorToColor(Col))

        Dim pt = New Point(MmToPrinter(PSX1), MmToPrinter(PSY1))
        Dim sz = New System.Drawing.Size(MmToPrinter(PSX2 - PSX1), MmToPrinter(PSY2 - PSY1))

        PrintPageData.SetCirData(pt, sz, pen1, False, QBColorToBrush(Col))


        RStxt(Y2)

    End Sub

    ''' <summary>
    ''' Pushes NowPageVerticalPosition down to the bottom of a text, txtY1 plus its measured height;
    ''' the value never moves up here.
    ''' </summary>
    Private Sub RStxt(ByVal txtY1 As Double, ByVal tlstrng As String, ByVal font1 As Font)
        Dim g As Graphics = Graphics.FromImage(canvas)
        g.PageUnit = GraphicsUnit.Millimeter

        Dim nowTextHeight As Double = g.MeasureOnPage(tlstrng, font1).Height


        Dim nowpageVerticalpositon As Double = txtY1 + nowTextHeight
        If nowpageVerticalpositon > NowPageVerticalPosition Then

            NowPageVerticalPosition = nowpageVerticalpositon

        End If
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Same high-water update for shapes, using a Y that is already the lowest point.
    ''' </summary>
    Private Sub RStxt(ByVal txtY1 As Double)

        Dim nowpageVerticalpositon As Double = txtY1
        If nowpageVerticalpositon > NowPageVerticalPosition Then

            NowPageVerticalPosition = nowpageVerticalpositon

        End If

    End Sub
    ''' <summary>
    ''' Updates the page number stored for ICHC8. IPLAST 3 writes curNum + 1 into
    ''' PointNumbers(ICHC8) but leaves curNum unchanged. IPLAST 1 increments curNum for good and
    ''' writes it. For example, with curNum = 4 and ICHC8 = 7, either call stores 5, and only IPLAST
    ''' 1 leaves curNum at 5. Both reset ICHC8, and any other value only clears Iunderline.
    ''' </summary>
    Sub PRPAGE(IPLAST As Integer)
        Iunderline = 0
        If IPLAST = 3 Then
            'ページ印字

            curNum = curNum + 1
            If ICHC8 > 0 Then
                PointNumbers(ICHC8) = curNum
            End If
            curNum = curNum - 1

            ICHC8 = 0
            Exit Sub
        End If


        If IPLAST = 1 Then
            '改ページ

            curNum = curNum + 1
            If ICHC8 > 0 Then
                PointNumbers(ICHC8) = curNum
            End If
            ICHC8 = 0

        End If

    End Sub
    ''' <summary>
    ''' Rule of length ZZ drawn 2 mm above ZY, in colour ICOL(6).
    ''' </summary>
    Sub DrawHeaderRule(ByVal ZX As Single, ByVal ZY As Single, ByVal ZZ As Single)
        PrnLine(ZX, ZY - 2, ZX + ZZ, ZY - 2, PRITPP, 0, ICOL(6))
    End Sub

    ''' <summary>
    ''' Draws TOSHOS and then a fraction: BUNSHIS above a bar and BUNBOS below it, each centred over
    ''' a bar 2 mm longer than the wider of the two. XXX1 is left 1 mm past the bar's right end.
    ''' </summary>
    Sub DrawFraction(ByVal Pict1 As PictureBox, _
 ByVal ZX As Single, ByVal ZY As Single, _
 ByVal TOSHOS As String, ByVal BUNSHIS As String, ByVal BUNBOS As String, ByVal H As Single)


        Dim g1 As Graphics
        Dim w0 As Single     '''   幅w0
        Dim w0_1 As Single     '''   幅w0
        Dim w0_2 As Single     '''   幅w0
        Dim h0 As Single     '''   幅h0
        Dim w1b As Single
        Dim w2b As Single
        Dim w3b As Single
        Dim w4b As Single
        Dim w5b As Single
        Dim w6b As Single
        Dim w3 As Single

        Dim xpos0 As Single
        Dim ypos0 As Single
        Dim xpos As Single
        Dim ypos As Single
        Dim xpos1 As Single
        Dim ypos1 As Single
        Dim xpos2 As Single
        Dim ypos2 As Single

        Dim I As Integer
        Dim j As Integer

        g1 = Graphics.FromImage(canvas)
        g1.PageUnit = GraphicsUnit.Millimeter

        Dim font1 As New Font(Pict1.Font.FontFamily, Pict1.Font.Size)
        If H > 0 Then
            font1 = New Font(Pict1.Font.FontFamily, Pointfmm(H))
        End If

        h0 = g1.MeasureOnPage("=", font1).Height '''   高さh0
        ' The bar starts 1 mm after the text on its left.
        w0 = g1.MeasureOnPage(TOSHOS, font1).Width + 1

        w1b = 1
        w2b = 0
        w4b = 0

        ' Estimates the width a "^^" exponent adds that is not drawn at full size. One third of
        ' the characters from the "^" to the next space, with 0.5 added, becomes a count of spaces
        ' (half-even rounding), and their width is subtracted. A 6-character run gives 2.5, which
        ' rounds to 2 spaces.
        For j = 1 To 3

            I = InStr(BUNBOS, "^^")

            If I Then   '^^　発見

                w1b = InStr(BUNBOS, "^")
                w4b = InStr(BUNBOS, " ") - 1
                If w4b <= 0 Then                'スペース無し、かつ　終わりに ^印有の場合
                    w4b = Len(BUNBOS)
                End If
                w4b = Int((w4b - w1b + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), font1).Width
                w2b = w2b + w4b
                w1b = I + 2
            End If
        Next j

        w1b = 1
        w3b = 0
        w4b = 0
        ' The same estimate for "**" exponents in the lower text.
        For j = 1 To 3

            I = InStr(BUNBOS, "**")

            If I Then

                w1b = InStr(BUNBOS, "*")
                w4b = InStr(BUNBOS, " ") - 1
                If w4b <= 0 Then
                    w4b = Len(BUNBOS)
                End If
                w4b = Int((w4b - w1b + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), font1).Width
                w3b = w3b + w4b
                w1b = I + 2

            End If
        Next j


        w1b = 1
        w5b = 0
        w4b = 0
        ' The same two estimates, repeated for the upper text.
        For j = 1 To 3

            I = InStr(BUNSHIS, "^^")

            If I Then   '^^　発見

                w1b = InStr(BUNSHIS, "^")
                w4b = InStr(BUNSHIS, " ") - 1
                If w4b <= 0 Then                'スペース無し、かつ　終わりに ^印有の場合
                    w4b = Len(BUNSHIS)
                End If
                w4b = Int((w4b - w1b + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), font1).Width
                w5b = w5b + w4b
                w1b = I + 2
            End If
        Next j

        w1b = 1
        w6b = 0
        w4b = 0
        For j = 1 To 3

            I = InStr(BUNSHIS, "**")

            If I Then

                w1b = InStr(BUNSHIS, "*")
                w4b = InStr(BUNSHIS, " ") - 1
                If w4b <= 0 Then
                    w4b = Len(BUNSHIS)
                End If
                w4b = Int((w4b - w1b + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), font1).Width
                w6b = w6b + w4b
                w1b = I + 2

            End If
        Next j


        w0_1 = g1.MeasureOnPage(BUNBOS, font1).Width - w2b - w3b
        w0_2 = g1.MeasureOnPage(BUNSHIS, font1).Width - w5b - w6b
        xpos0 = ZX   ''    分数の左始点X座標'

        ypos0 = ZY    '' 分数の左始点Y座標'
        xpos = xpos0 + w0

        ' The bar's Y is half the height of "A" below ZY.
        ypos = ypos0 + g1.MeasureOnPage("A", font1).Height / 2   ''分数線のY座標'

        If w0_1 > w0_2 Then       ''分数線長ｗ3 の決定'

            w3 = w0_1 + 2
        Else
            w3 = w0_2 + 2
        End If

        ' Each line is centred on the bar: its X is the bar start plus half of (bar length minus
        ' its corrected width). With a 10 mm bar and an 8 mm text, the text starts 1 mm in.
        xpos1 = xpos + (w3 - w0_1) / 2

        ypos1 = ypos + 1
        xpos2 = xpos + (w3 - w0_2) / 2

        ' The upper text's top is placed 1 mm plus its own height above the bar; the lower text
        ' starts 1 mm below the bar.
        ypos2 = ypos - 1 - g1.MeasureOnPage(BUNSHIS, font1).Height

        PrnTani(xpos0, ypos0, 0, TOSHOS, -1, H, 0)

        PrnLine(xpos, ypos, xpos + w3, ypos, PRITPP, 0, (ICOL(6)))

        PrnTani(xpos1, ypos1, 0, BUNBOS, -1, H, 0)

        PrnTani(xpos2, ypos2, 0, BUNSHIS, -1, H, 0)

        XXX1 = xpos + w3 + 1    '計算対象の次の座標をあらかじめセット



        g1.Dispose()

    End Sub

    ''' <summary>
    ''' Draws TOSHOS, then a main bar with a row above and a row below it. Each row is a left text,
    ''' an optional inner fraction, and a right text, centred on the main bar. Row above: BUNSHIS3,
    ''' BUNSHIS1 over BUNSHIS2, BUNSHIS4. Row below: BUNBOS3, BUNBOS1 over BUNBOS2, BUNBOS4. It
    ''' replaces NowPictureBox.Font with an H-sized font, so H must be positive for the Font
    ''' constructor.
    ''' </summary>
    Sub DrawDoubleFraction(ByVal Pict1 As Windows.Forms.Control,
                ByVal ZX As Single, ByVal ZY As Single,
                ByVal TOSHOS As String,
                ByVal BUNSHIS1 As String, ByVal BUNSHIS2 As String,
                ByVal BUNSHIS3 As String, ByVal BUNSHIS4 As String,
                ByVal BUNBOS1 As String, ByVal BUNBOS2 As String,
                ByVal BUNBOS3 As String, ByVal BUNBOS4 As String,
                ByVal H As Single)

        Dim g1 As Graphics
        Dim w0 As Single     '''   幅w0
        Dim w3b As Single
        Dim w4b As Single
        Dim ww As Single
        Dim ww1 As Single
        Dim ww2 As Single

        Dim tx0 As String

        Dim W1 As Single, W2 As Single, W3 As Single, W4 As Single, W5 As Single, W6 As Single, ylen1 As Single, ylen0 As Single
        Dim RP As Single

        Dim xsu As Integer

        Dim min0 As Single
        Dim mout0 As Single
        Dim jmaxlen As Single
        Dim ilen0 As Single
        Dim i200 As Integer
        Dim ipos As Integer

        Dim xpos0 As Single
        Dim ypos0 As Single
        Dim xpos As Single
        Dim ypos As Single
        Dim xpos1 As Single
        Dim ypos1 As Single
        Dim xpos2 As Single
        Dim ypos2 As Single


        ' Measures on a bitmap the size of the picture box; it is disposed at the end of the
        ' routine.
        Dim measureBitmap As New Bitmap(NowPictureBox.Width, NowPictureBox.Height)
        g1 = Graphics.FromImage(measureBitmap)

        g1.PageUnit = GraphicsUnit.Millimeter

        tx0 = ""

        NowPictureBox.Font = New Font(NowPictureBox.Font.FontFamily, Pointfmm(H))

        ' The bar starts 1 mm after TOSHOS. RP is the text height, the step for the rows and bars.
        w0 = g1.MeasureOnPage(TOSHOS, NowPictureBox.Font).Width + 1
        RP = g1.MeasureOnPage("A", NowPictureBox.Font).Height
        xpos0 = ZX
        ypos0 = ZY

        ' tx0 is set to an empty string above, so these two marker scans find nothing, and ilen0
        ' and jmaxlen stay 0 when W6 is computed.
        i200 = 1
        ilen0 = 0
        w4b = 0
        For xsu = 1 To 3

            ipos = InStr(i200, tx0, "^^")

            If ipos Then   '^^　発見
                i200 = InStr(i200, tx0, "^")
                w4b = InStr(i200, tx0, " ") - 1
                If w4b <= 0 Then                          'スペース無し、かつ　終わりに ^印有の場合
                    w4b = Len(tx0)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                ilen0 = ilen0 + w4b
                i200 = ipos + 2
            End If

        Next xsu

        i200 = 1

        jmaxlen = 0
        w4b = 0

        For xsu = 1 To 3

            ipos = InStr(i200, tx0, "**")

            If ipos Then

                i200 = InStr(i200, tx0, "*")
                w4b = InStr(i200, tx0, " ") - 1
                If w4b <= 0 Then
                    w4b = Len(tx0)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                jmaxlen = jmaxlen + w4b
                i200 = ipos + 2
            End If
        Next xsu

        i200 = 1
        min0 = 0
        w4b = 0

        ' Width correction for "^^" and "**" exponents inside BUNSHIS2, using the same
        ' one-third-of-the-run rule as DrawFraction.
        For xsu = 1 To 3
            ipos = InStr(i200, BUNSHIS2, "^^")

            If ipos Then   '^^　発見
                i200 = InStr(i200, BUNSHIS2, "^")
                w4b = InStr(i200, BUNSHIS2, " ") - 1
                If w4b <= 0 Then                          'スペース無し、かつ　終わりに ^印有の場合
                    w4b = Len(BUNSHIS2)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                min0 = min0 + w4b
                i200 = ipos + 2

            End If

        Next xsu

        i200 = 1
        mout0 = 0
        w4b = 0
        For xsu = 1 To 3
            ipos = InStr(i200, BUNSHIS2, "**")

            If ipos Then
                i200 = InStr(i200, BUNSHIS2, "*")
                w4b = InStr(i200, BUNSHIS2, " ") - 1
                If w4b <= 0 Then
                    w4b = Len(BUNSHIS2)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                mout0 = mout0 + w4b
                i200 = ipos + 2

            End If
        Next xsu
        W1 = g1.MeasureOnPage(BUNSHIS1, NowPictureBox.Font).Width
        W2 = g1.MeasureOnPage(BUNSHIS2, NowPictureBox.Font).Width - min0 - mout0
        W3 = g1.MeasureOnPage(BUNSHIS3, NowPictureBox.Font).Width
        W4 = g1.MeasureOnPage(BUNSHIS4, NowPictureBox.Font).Width
        W5 = g1.MeasureOnPage(BUNBOS1, NowPictureBox.Font).Width
        W6 = g1.MeasureOnPage(BUNBOS2, NowPictureBox.Font).Width - ilen0 - jmaxlen

        w3b = g1.MeasureOnPage(BUNBOS3, NowPictureBox.Font).Width
        w4b = g1.MeasureOnPage(BUNBOS4, NowPictureBox.Font).Width

        ' Each inner bar is 1 mm longer than the wider of its two texts.
        If W1 > W2 Then
            ww1 = W1 + 1
        Else
            ww1 = W2 + 1
        End If

        If W5 > W6 Then
            ww2 = W5 + 1
        Else
            ww2 = W6 + 1
        End If

        ' Total row width is left text + inner bar + right text + 1 mm; the main bar is the wider
        ' row + 1 mm. For example, W1 = 8, W2 = 6, W3 = 3 and W4 = 2 give ww1 = 9 and ylen1 = 15.
        ' With ylen0 = 12, ww = 16, so the upper row starts 0.5 mm in and the lower row 2 mm in.
        ylen1 = W3 + ww1 + W4 + 1
        ylen0 = w3b + ww2 + w4b + 1

        If ylen1 > ylen0 Then
            ww = ylen1 + 1
        Else
            ww = ylen0 + 1
        End If

        xpos = xpos0 + w0
        ypos = ypos0 - RP / 2    '分数線始点


        ' TOSHOS is drawn 0.7 RP below ZY and the main bar 0.2 RP below ZY.
        PrnTani(xpos0, ypos0 + RP * 0.7, 0, TOSHOS, 0, H, 0)
        PrnLine(xpos, ypos0 + RP / 5, xpos + ww, ypos0 + RP / 5, PRITPP, 0, (ICOL(6)))
        xpos1 = xpos + (ww - ylen1) / 2

        ' ypos1 is one RP above ZY. The upper inner bar sits there, with BUNSHIS1 0.1 RP and
        ' BUNSHIS2 1.1 RP below it; without BUNSHIS2, BUNSHIS1 alone is placed one RP down.
        ypos1 = ypos - RP * 0.5     '   分子始点'
        PrnTani(xpos1, ypos1 + RP / 2, 0, BUNSHIS3, 0, H, 0)

        If BUNSHIS2 <> "" Then
            PrnLine(xpos1 + W3 + 1, ypos1, xpos1 + W3 + 1 + ww1, ypos1, PRITPP, 0, (ICOL(6)))
            PrnTani(xpos1 + W3 + 1 + (ww1 - W2) / 2, ypos1 + RP * 1.1, 0, BUNSHIS2, 0, H, 0)
            PrnTani(xpos1 + W3 + 1 + (ww1 - W1) / 2, ypos1 + RP * 0.1, 0, BUNSHIS1, 0, H, 0)
        Else
            PrnTani(xpos1 + W3 + 1 + (ww1 - W1) / 2, ypos1 + RP, 0, BUNSHIS1, 0, H, 0)
        End If

        PrnTani(xpos1 + W3 + 1 + ww1, ypos1 + RP / 2, 0, BUNSHIS4, 0, H, 0)

        xpos2 = xpos + (ww - ylen0) / 2
        ' The lower row starts at ZY + 1.3 RP and uses the same offsets as the upper row.
        ypos2 = ypos + RP * 1.8     '   分母始点Ｙ座標
        PrnTani(xpos2, ypos2 + RP / 2, 0, BUNBOS3, 0, H, 0)

        If BUNBOS2 <> "" Then
            PrnLine(xpos2 + w3b + 1, ypos2, xpos2 + w3b + 1 + ww2, ypos2, PRITPP, 0, (ICOL(6)))
            PrnTani(xpos2 + w3b + 1 + (ww2 - W5) / 2, ypos2 + RP * 0.1, 0, BUNBOS1, 0, H, 0)
            PrnTani(xpos2 + w3b + 1 + (ww2 - W6) / 2, ypos2 + RP * 1.1, 0, BUNBOS2, 0, H, 0)
        Else
            PrnTani(xpos2 + w3b + 1 + (ww2 - W5) / 2, ypos2 + RP, 0, BUNBOS1, 0, H, 0)
        End If

        PrnTani(xpos2 + w3b + 1 + ww2, ypos2 + RP / 2, 0, BUNBOS4, 0, H, 0)

        ' XXX1 and YYY1 give the caller the position where the next item goes.
        XXX1 = xpos + ww + 1    '計算対象の次の座標をあらかじめセット
        YYY1 = ypos0 + RP * 0.7

        g1.Dispose()
        measureBitmap.Dispose()

    End Sub

    ''' <summary>
    ''' Draws TOSHOS and a root sign. I = 1 places BUNSHIS alone under the root. I = 2 places a
    ''' fraction under the root: BUNBOS is centred below a bar at ZY - h0 / 2, and BUNSHIS is
    ''' centred higher. The overbar length w7 is 2 mm longer than the widest radicand text. XXX1 is
    ''' left 1 mm past the overbar's end.
    ''' </summary>
    Sub RutoQ(ByVal Pict1 As PictureBox, ByVal ZX As Single, ByVal ZY As Single, ByVal TOSHOS As String, ByVal BUNSHIS As String, ByVal BUNBOS As String, ByVal H As Single, ByVal I As Integer)

        Dim g1 As Graphics

        Dim w1 As Single

        Dim w2 As Single

        Dim w3 As Single

        Dim w4 As Single

        Dim w5 As Single

        Dim w6 As Single

        Dim w7 As Single

        Dim w8 As Single

        Dim w9 As Single

        Dim w10 As Single    'rootの終点

        Dim h0 As Single

        Dim h1 As Single

        Dim w1b As Single

        Dim w2b As Single

        Dim w3b As Single

        Dim w4b As Single

        Dim Ssize As Integer

        Dim rootX1 As Single

        Dim rootY1 As Single

        Dim rootY2 As Single

        ' The picture box font is replaced only when H is positive and then stays in effect for
        ' later text.
        If H > 0 Then
            NowPictureBox.Font = New Font(NowPictureBox.Font.FontFamily, Pointfmm(H))
        End If


        Dim measureBitmap As New Bitmap(NowPictureBox.Width, NowPictureBox.Height)
        g1 = Graphics.FromImage(measureBitmap)
        g1.PageUnit = GraphicsUnit.Millimeter

        h0 = g1.MeasureOnPage("=", NowPictureBox.Font).Height

        w1 = g1.MeasureOnPage(TOSHOS, NowPictureBox.Font).Width + 1

        Dim j As Integer
        Dim i200 As Integer
        Dim ipos As Integer
        i200 = 1
        ' The lower text is measured only for I = 2, so w5 is set only in that case.
        If I = 2 Then
            i200 = 1
            w2b = 0
            w4b = 0
            For j = 1 To 3

                ipos = InStr(i200, BUNBOS, "^^")

                If ipos Then   '^^　発見
                    i200 = InStr(i200, BUNBOS, "^")
                    w4b = InStr(i200, BUNBOS, " ") - 1
                    If w4b <= 0 Then                 'スペース無し、かつ　終わりに ^印有の場合
                        w4b = Len(BUNBOS)
                    End If
                    w4b = Int((w4b - i200 + 1) / 3) + 0.5
                    w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                    w2b = w2b + w4b
                    i200 = ipos + 2
                End If
            Next j
            i200 = 1
            w3b = 0
            w4b = 0
            For j = 1 To 3
                ipos = InStr(i200, BUNBOS, "**")

                If ipos Then
                    i200 = InStr(i200, BUNBOS, "*")
                    w4b = InStr(i200, BUNBOS, " ") - 1
                    If w4b <= 0 Then
                        w4b = Len(BUNBOS)
                    End If
                    w4b = Int((w4b - i200 + 1) / 3) + 0.5
                    w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                    w3b = w3b + w4b
                    i200 = ipos + 2

                End If
            Next j
            w5 = g1.MeasureOnPage(BUNBOS, NowPictureBox.Font).Width - w2b - w3b
        End If

        ' Corrected width of BUNSHIS, with "^^" and "**" runs reduced by the one-third rule.
        i200 = 1
        w2b = 0
        w4b = 0

        For j = 1 To 3

            ipos = InStr(i200, BUNSHIS, "^^")

            If ipos Then   '^^　発見
                i200 = InStr(i200, BUNSHIS, "^")
                w4b = InStr(i200, BUNSHIS, " ") - 1
                If w4b <= 0 Then        'スペース無し、かつ　終わりに ^印有の場合
                    w4b = Len(BUNSHIS)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                w2b = w2b + w4b
                i200 = ipos + 2
            End If
        Next j
        i200 = 1
        w3b = 0
        w4b = 0
        For j = 1 To 3
            ipos = InStr(i200, BUNSHIS, "**")

            If ipos Then
                i200 = InStr(i200, BUNSHIS, "*")
                w4b = InStr(i200, BUNSHIS, " ") - 1
                If w4b <= 0 Then
                    w4b = Len(BUNSHIS)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                w3b = w3b + w4b
                i200 = ipos + 2

            End If
        Next j

        w1b = g1.MeasureOnPage(BUNSHIS, NowPictureBox.Font).Width - w2b - w3b

        w2 = ZX

        h1 = ZY
        w3 = w2 + w1

        w4 = h1 - h0 / 2

        ' For I = 1, the radicand starts 2 mm after the root start w3.
        If I = 1 Then

            w7 = w1b + 2
            w5 = w3 + 2
            w6 = ZY

        Else

            If w5 > w1b Then

                w7 = w5 + 2

            Else
                w7 = w1b + 2
            End If

            ' w8 has to be computed before w5 is overwritten, because w5 changes from the lower
            ' text's width to the upper text's X on the next lines.
            w8 = w3 + (w7 - w5) / 2

            w9 = ZY + h0 / 2 + 0.5

            w5 = w3 + (w7 - w1b) / 2

            w6 = ZY - h0 / 2
        End If

        PrnTani(w2, h1, 0, TOSHOS, 0, H, 0)

        ' The root sign's own position comes from ZX2 and ZY2, not from ZX or ZY; its overbar end
        ' is returned in w10.
        Call RUTO_RutoQ(I, Ssize, rootX1, rootY1, w10, rootY2, w7)


        If I = 2 Then
            PrnLine(w3, w4, w3 + w7, w4, PRITPP, 0, (ICOL(6)))
            PrnTani(w8, w9, 0, BUNBOS, 0, H, 0)
        End If


        PrnTani(w5, w6, 0, BUNSHIS, 0, H, 0)

        XXX1 = w10 + 1    '計算対象の次の座標をあらかじめセット

        g1.Dispose()
        measureBitmap.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a four-stroke root sign from ZX2 and ZY2, in multiples of mmPertwip (m). Starting at
    ''' (a, b), the strokes go to (a + 50m, b - 20m), (a + 100m, b + 180m) and (a + 150m, b + 180m -
    ''' Ssize * m), then run ZZ mm horizontally as the overbar. Ssize is 250 for I = 1 and 450
    ''' otherwise. ZZX2 returns the overbar's right end.
    ''' </summary>
    Sub RUTO_RutoQ(ByRef I As Integer, ByRef Ssize As Integer, ByRef ZZX1 As Single, ByRef ZZY1 As Single, ByRef ZZX2 As Single, ByRef ZZY2 As Single, ByRef ZZ As Single)

        If I = 1 Then

            Ssize = 250

            ZZX1 = ZX2 - 1

            ZZY1 = ZY2 - JobThree / 3

        Else

            Ssize = 450

            ZZX1 = ZX2 - 2.5

            ZZY1 = ZY2

        End If

        ZZX2 = ZZX1 + 50 * mmPertwip

        ZZY2 = ZZY1 - 20 * mmPertwip

        PrnLine(ZZX1, ZZY1, ZZX2, ZZY2, PRITPP * 2, 0, (ICOL(6)))

        ZZX1 = ZZX2

        ZZY1 = ZZY2

        ZZX2 = ZZX2 + 50 * mmPertwip

        ZZY2 = ZZY2 + 200 * mmPertwip

        PrnLine(ZZX1, ZZY1, ZZX2, ZZY2, PRITPP * 2, 0, (ICOL(6)))

        ZZX1 = ZZX2

        ZZY1 = ZZY2

        ZZX2 = ZZX2 + 50 * mmPertwip

        ZZY2 = ZZY2 - Ssize * mmPertwip

        PrnLine(ZZX1, ZZY1, ZZX2, ZZY2, PRITPP * 2, 0, (ICOL(6)))

        ZZX1 = ZZX2

        ZZY1 = ZZY2

        ZZX2 = ZZX2 + ZZ

        ZZY2 = ZZY2

        PrnLine(ZZX1, ZZY1, ZZX2, ZZY2, PRITPP * 2, 0, (ICOL(6)))

    End Sub

    ''' <summary>
    ''' Draws TOSHOS and a main fraction. The row above holds BUNSHIS1, a root over BUNSHIS2
    ''' (optionally followed by the half-size fraction BUNSHIS3 over BUNSHIS4, then BUNSHIS5), and
    ''' BUNSHIS6. Below the bar is BUNBOS1, optionally over BUNBOS2. IHANTEN picks the vertical
    ''' placement. It replaces NowPictureBox.Font with an H-sized font, so H must be positive.
    ''' </summary>
    Sub DrawRadicalFraction(ByVal Pict1 As PictureBox, _
                 ByVal ZX As Single, ByVal ZY As Single, _
                 ByVal TOSHOS As String, _
                 ByVal BUNSHIS1 As String, ByVal BUNSHIS2 As String,
                 ByVal BUNSHIS3 As String, ByVal BUNSHIS4 As String,
                 ByVal BUNSHIS5 As String, ByVal BUNSHIS6 As String,
                 ByVal BUNBOS1 As String, ByVal BUNBOS2 As String,
                 ByVal H As Single, ByVal I As Integer, ByVal IHANTEN As Integer)


        Dim g1 As Graphics

        Dim w1 As Single
        Dim w2 As Single, w3 As Single, w4 As Single, w5 As Single, w6 As Single, w9 As Single
        Dim w7 As Single, w8 As Single
        Dim w10 As Single
        Dim w1b As Single
        Dim w2b As Single
        Dim w3b As Single
        Dim w4b As Single
        Dim w5b As Single
        Dim i5 As Integer
        Dim i200 As Integer = 1
        Dim ipos As Integer
        Dim h1 As Single

        Dim b1 As Single
        Dim b3 As Single
        Dim RP As Single

        Dim xpos0 As Single
        Dim ypos0 As Single
        Dim xpos As Single
        Dim ypos As Single

        Dim rootX1 As Single
        Dim rootY1 As Single
        Dim rootX2 As Single
        Dim rootY2 As Single

        Dim measureBitmap As New Bitmap(NowPictureBox.Width, NowPictureBox.Height)
        g1 = Graphics.FromImage(measureBitmap)
        NowPictureBox.Font = New Font(NowPictureBox.Font.FontFamily, Pointfmm(H))
        g1.PageUnit = GraphicsUnit.Millimeter

        ' An empty BUNSHIS1 becomes one space, so it still measures, and the single space later
        ' marks the case where BUNSHIS6 is placed without BUNSHIS1's width.
        If BUNSHIS1 = "" Then BUNSHIS1 = " "

        w1b = 0
        w4b = 0
        For i5 = 1 To 3

            ipos = InStr(i200, TOSHOS, "**")

            If ipos Then
                i200 = InStr(i200, TOSHOS, "*")
                w4b = InStr(i200, TOSHOS, " ") - 1
                If w4b <= 0 Then
                    w4b = Len(TOSHOS)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                w1b = w1b + w4b
                i200 = ipos + 2

            End If

        Next i5

        i200 = 1

        w2b = 0
        w4b = 0

        For i5 = 1 To 3
            ipos = InStr(i200, TOSHOS, "^^")

            If ipos Then
                i200 = InStr(i200, TOSHOS, "^")
                w4b = InStr(i200, TOSHOS, " ") - 1
                If w4b <= 0 Then        'スペース無し、かつ　終わりに ^印有の場合
                    w4b = Len(TOSHOS)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                w2b = w2b + w4b
                i200 = ipos + 2

            End If

        Next i5

        xpos0 = ZX
        ypos0 = ZY

        i200 = 1
        w3b = 0
        w4b = 0
        For i5 = 1 To 3
            ipos = InStr(i200, BUNSHIS2, "^^")

            If ipos Then   '^^　発見
                i200 = InStr(i200, BUNSHIS2, "^")
                w4b = InStr(i200, BUNSHIS2, " ") - 1
                If w4b <= 0 Then                          'スペース無し、かつ　終わりに ^印有の場合
                    w4b = Len(BUNSHIS2)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                w3b = w3b + w4b
                i200 = ipos + 2

            End If
        Next i5

        i200 = 1
        w5b = 0
        w4b = 0
        For i5 = 1 To 3
            ipos = InStr(i200, BUNSHIS2, "**")

            If ipos Then
                i200 = InStr(i200, BUNSHIS2, "*")
                w4b = InStr(i200, BUNSHIS2, " ") - 1
                If w4b <= 0 Then
                    w4b = Len(BUNSHIS2)
                End If
                w4b = Int((w4b - i200 + 1) / 3) + 0.5
                w4b = g1.MeasureOnPage(Space(w4b), NowPictureBox.Font).Width
                w5b = w5b + w4b
                i200 = ipos + 2

            End If
        Next i5

        '''  左始点
        w1 = g1.MeasureOnPage(TOSHOS, NowPictureBox.Font).Width + 1 - w1b - w2b   '  左幅
        w2 = g1.MeasureOnPage(BUNSHIS1, NowPictureBox.Font).Width
        w3 = g1.MeasureOnPage(BUNSHIS2, NowPictureBox.Font).Width - w3b - w5b
        ' BUNSHIS3 and BUNSHIS4 are drawn at H / 2, so half their full-size widths stand in for
        ' their real widths; the small bar w8 is the larger half + 1 mm.
        w4 = g1.MeasureOnPage(BUNSHIS3, NowPictureBox.Font).Width / 2
        w5 = g1.MeasureOnPage(BUNSHIS4, NowPictureBox.Font).Width / 2
        w6 = g1.MeasureOnPage(BUNSHIS5, NowPictureBox.Font).Width
        w9 = g1.MeasureOnPage(BUNSHIS6, NowPictureBox.Font).Width

        If w4 > w5 Then
            w8 = w4 + 1
        Else
            w8 = w5 + 1
        End If

        ' RP is the text height, the step for the rows and bars.
        RP = g1.MeasureOnPage("A", NowPictureBox.Font).Height
        h1 = ypos0

        xpos = xpos0 + w1
        ' IHANTEN 1 raises the row above by RP / 2; other values put it 4 mm below ZY.
        If IHANTEN = 1 Then
            ypos = h1 - RP / 2

        Else
            ypos = h1 + 4
        End If

        PrnTani(xpos, ypos + RP / 2, 0, BUNSHIS1, 0, H, 0)
        PrnTani(xpos + w2 + 3, ypos + RP / 2, 0, BUNSHIS2, 0, H, 0)

        ' With a small fraction, the overbar covers BUNSHIS2, the small fraction and BUNSHIS5 plus
        ' 3 mm; otherwise it is BUNSHIS2's width + 1 mm.
        If BUNSHIS3 <> "" Then

            PrnLine(xpos + w2 + w3 + 4, ypos, xpos + w2 + w3 + 4 + w8, ypos, PRITPP, 0, 0)
            PrnTani(xpos + w2 + w3 + 4 + w8, ypos + RP / 2, 0, BUNSHIS5, 0, H, 0)
            w7 = w3 + w8 + w6 + 3

        Else
            w7 = w3 + 1

        End If

        If BUNSHIS3 = "" And BUNSHIS6 <> "" And BUNSHIS1 = " " Then
            PrnTani(xpos + w3 + w6 + 7 + w8, ypos + RP / 2, 0, BUNSHIS6, 0, H, 0)

        ElseIf BUNSHIS6 <> "" Then
            PrnTani(xpos + w2 + w3 + w6 + 7 + w8, ypos + RP / 2, 0, BUNSHIS6, 0, H, 0)

        End If

        ' RUTO shifts the root right by w2, BUNSHIS1's width, and returns its stroke size in b3.
        Call RUTO(I, b3, BUNSHIS6, rootX1, w2, rootY1, rootX2, rootY2, BUNSHIS3, w7)
        If BUNSHIS3 <> "" Then
            PrnTani(xpos + w2 + w3 + 4 + (w8 - w4) / 2, ypos + RP * 0.6, 0, BUNSHIS3, 0, H / 2, 0)
            PrnTani(xpos + w2 + w3 + 4 + (w8 - w5) / 2, ypos - RP / 4, 0, BUNSHIS4, 0, H / 2, 0)
            ' w1 is reused here as the main bar length, which is safe only because xpos was
            ' already taken from the left width.
            w1 = w2 + w3 + w8 + w6 + w9 + 6

        Else
            w1 = w2 + w3 + w9 + 6

        End If

        PrnTani(xpos0, ypos0 + RP * 0.8, 0, TOSHOS, 0, H, 0)
        PrnLine(xpos, ypos0 + RP / 5, xpos + w1, ypos0 + RP / 5, PRITPP, 0, 0)

        b1 = g1.MeasureOnPage(BUNBOS1, NowPictureBox.Font).Width

        w9 = g1.MeasureOnPage(BUNBOS2, NowPictureBox.Font).Width

        ' w10 is set only when BUNBOS2 exists; otherwise BUNBOS1 is centred on the main bar
        ' directly and w10 is not used.
        If BUNBOS2 <> "" Then   '''  分母　連続する文字が２つある場合のみに限る
            If b1 > w9 Then

                w10 = b1 + 2
            Else
                w10 = w9 + 2
            End If
        End If

        ' w8 is reused as the Y of the lower block: ZY + 5 + RP / 2 for IHANTEN 1, ZY + RP / 3
        ' otherwise.
        If IHANTEN = 1 Then

            w7 = xpos + (w1 - w10) / 2

            w8 = ypos0 + 5 + RP / 2

        Else

            w7 = xpos + (w1 - w10) / 2

            w8 = ypos0 + RP / 3

        End If

        If BUNBOS2 <> "" Then

            PrnLine(w7, w8 - RP / 2, w7 + w10, w8 - RP / 2, PRITPP, 0, 0)
            PrnTani(w7 + (w10 - w9) / 2, w8 + RP / 2, 0, BUNBOS2, 0, H, 0)

            PrnTani(w7 + (w10 - b1) / 2, w8 - RP / 2, 0, BUNBOS1, 0, H, 0)
        Else

            PrnTani(xpos + (w1 - b1) / 2, w8 - RP / 2, 0, BUNBOS1, 0, H, 0)
        End If

        XXX1 = xpos + w1 + 1    '計算対象の次の座標をあらかじめセット
        ' YYY1 returns the baseline for the next item, lower when the root carries a trailing
        ' BUNSHIS6 in the I = 1, IHANTEN = 2 layout.
        If IHANTEN = 2 And I = 1 And BUNSHIS6 <> "" Then
            YYY1 = ypos0 + RP * 0.7
        Else
            YYY1 = ypos0 - RP * 0.09
        End If

        g1.Dispose()
        measureBitmap.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the four-stroke root sign from ZX2 + BUNSHIL1 and ZY2 - JobThree / 3, using the same
    ''' first two strokes as RUTO_RutoQ. The rise of the third stroke is Ssize twips: 250 for I = 1,
    ''' 800 otherwise, or 210 whenever BUNSHIS6 is non-empty. It rises 1 mm more when BUNSHIS3 is
    ''' present, and the overbar is ZZ mm long.
    ''' </summary>
    Sub RUTO(ByRef I As Integer, ByRef Ssize As Single, ByRef BUNSHIS6 As String, ByRef ZZX1 As Single, ByRef BUNSHIL1 As Single, ByRef ZZY1 As Single, ByRef ZZX2 As Single, ByRef ZZY2 As Single, ByRef BUNSHIS3 As String, ByRef ZZ As Single)
        'root向き１の時

        If I = 1 Then

            Ssize = 250

        Else
            'root向き２の時

            Ssize = 800

        End If

        If BUNSHIS6 <> "" Then

            Ssize = 210

        End If

        ZZX1 = ZX2 + BUNSHIL1

        ZZY1 = ZY2 - JobThree / 3

        ZZX2 = ZZX1 + 50 * mmPertwip

        ZZY2 = ZZY1 - 20 * mmPertwip

        PrnLine(ZZX1, ZZY1, ZZX2, ZZY2, PRITPP * 2, 0, 0)

        ZZX1 = ZZX2

        ZZY1 = ZZY2

        ZZX2 = ZZX2 + 50 * mmPertwip

        ZZY2 = ZZY2 + 200 * mmPertwip

        PrnLine(ZZX1, ZZY1, ZZX2, ZZY2, PRITPP * 2, 0, 0)

        ZZX1 = ZZX2

        ZZY1 = ZZY2

        ZZX2 = ZZX2 + 50 * mmPertwip

        ' YYY1 is used here as a temporary 1 mm or 0 mm addition, so after this call it holds that
        ' value until the caller overwrites it.
        If BUNSHIS3 <> "" Then

            YYY1 = 1

        Else
            YYY1 = 0

        End If

        ZZY2 = ZZY2 - Ssize * mmPertwip - YYY1

        PrnLine(ZZX1, ZZY1, ZZX2, ZZY2, PRITPP * 2, 0, 0)

        ZZX1 = ZZX2

        ZZY1 = ZZY2

        ZZX2 = ZZX2 + ZZ

        ZZY2 = ZZY2

        PrnLine(ZZX1, ZZY1, ZZX2, ZZY2, PRITPP * 2, 0, 0)

    End Sub

    ''' <summary>
    ''' Formats FORG1 with FORG2 as a .NET custom format and left-pads the result with spaces to
    ''' FORG2's length, so columns line up. For example, 3.14159 with "###0.0" gives "3.1", padded
    ''' to "   3.1"; a result longer than the format is returned unchanged.
    ''' </summary>
    Function format2(ByVal FORG1 As Double, ByVal FORG2 As String) As String
        Dim tlx As String
        Dim tlrr1 As Integer

        tlrr1 = Len(FORG2)

        tlx = String.Format("{0:" & FORG2 & "}", FORG1)
        format2 = tlx


        If Len(tlx) < tlrr1 Then

            format2 = Right(Space(tlrr1) + tlx, tlrr1)

        End If
        format2 = format2

    End Function
    ''' <summary>
    ''' Colour palette: sets colours and line styles for slots 1 to 8, with only slot 7 dashed
    ''' (style 2), and gives every slot the same line width.
    ''' </summary>
    Sub COLORNO1()
        ICOL(1) = 9
        ISTYLE(1) = 0
        ICOL(2) = 3
        ISTYLE(2) = 0
        ICOL(3) = 9
        ISTYLE(3) = 0
        ICOL(4) = 3
        ISTYLE(4) = 0
        ICOL(5) = 8
        ISTYLE(5) = 0
        ICOL(6) = 0
        ISTYLE(6) = 0
        ICOL(7) = 12
        ISTYLE(7) = 2
        ICOL(8) = 9
        ISTYLE(8) = 0

        Dim i As Integer
        ' IPICPRN = 1 selects the PRITPP width; any other value selects PRITP.
        If IPICPRN = 1 Then
            For i = 1 To 8
                LineWidths(i) = PRITPP
            Next i
        Else
            For i = 1 To 8
                LineWidths(i) = PRITP
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Monochrome palette: every slot uses colour 0, and slots 4 to 7 are told apart by line styles
    ''' 2, 3, 4 and 1.
    ''' </summary>
    Sub COLORNO2()
        ICOL(1) = 0
        ISTYLE(1) = 0
        ICOL(2) = 0
        ISTYLE(2) = 0
        ICOL(3) = 0
        ISTYLE(3) = 0
        ICOL(4) = 0
        ISTYLE(4) = 2
        ICOL(5) = 0
        ISTYLE(5) = 3
        ICOL(6) = 0
        ISTYLE(6) = 4
        ICOL(7) = 0
        ISTYLE(7) = 1
        ICOL(8) = 0
        ISTYLE(8) = 0

        Dim i As Integer
        If IPICPRN = 1 Then
            For i = 1 To 8
                LineWidths(i) = PRITPP
            Next i
        Else
            For i = 1 To 8
                LineWidths(i) = PRITP
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Right-aligns a text box's text by padding it on the left to MaxLength; if the text is
    ''' already longer, the count is negative and Space throws.
    ''' </summary>
    Sub PadTextLeft(ByVal SP As TextBox)
        If SP.MaxLength <> 0 Then SP.Text = Space(SP.MaxLength - Len(SP.Text)) + SP.Text

    End Sub

    ''' <summary>
    ''' Row-major flat index of a grid cell; with 5 columns, row 2 and column 3 give 13.
    ''' </summary>
    Function CellIndex(ByVal FLEX As DataGridView, ByVal R As Integer, ByVal C As Integer) As Long
        CellIndex = C + FLEX.Columns.Count * R

    End Function

    ''' <summary>
    ''' Length in Shift-JIS bytes, so a full-width Japanese character counts 2 and ASCII counts 1;
    ''' halving it gives a width in full-width characters.
    ''' </summary>
    Function LenMbcs(ByVal str As String) As Integer
        Return System.Text.Encoding.GetEncoding("SHIFT-JIS").GetBytes(str).Length
    End Function

    ''' <summary>
    ''' Prints a title at 4 mm height on rows 5 mm apart, starting at row CurrentValue. A title
    ''' wider than Icolumsu + 2 full-width characters is split into up to three rows, with the
    ''' continuation rows indented by Hed * 2 mm. CurrentValue is left on the last row printed.
    ''' </summary>
    Sub PrintWrappedTitle(ByVal JJ4 As String, ByVal Hed As Single)

        Dim tr As Integer = 0
        Dim i As Integer
        If LenMbcs(JJ4) / 2 > Icolumsu + 2 Then
            ' tr is the number of characters that fit on the first row; only the first 80
            ' characters are scanned.
            For i = 1 To 80
                If LenMbcs(Mid(JJ4, 1, i)) / 2 > Icolumsu + 2 Then

                    tr = i - 1
                    Exit For
                End If
            Next i

            Dim tr2 As Integer = 0
            ' The second break is searched over at most 40 characters. If none is found, tr2 stays
            ' 0 and all the rest goes on one continuation row.
            For i = 1 To 40
                If LenMbcs(Mid(JJ4, tr + 1, i)) / 2 > Icolumsu + 2 Then

                    tr2 = tr + i - 1
                    Exit For
                End If
            Next i

            ttl = Mid(JJ4, 1, tr)
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            If tr2 > 0 Then

                CurrentValue = CurrentValue + 1

                ttl = Mid(JJ4, tr + 1, tr2 - tr)
                PrnText(PageX1 + Hed * 2, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                tr = tr2
            End If

            CurrentValue = CurrentValue + 1

            ttl = Mid(JJ4, tr + 1, Len(JJ4))
            PrnText(PageX1 + Hed * 2, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        Else
            ttl = JJ4
            PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If
    End Sub
    ''' <summary>
    ''' Records six short strokes scaled by XGIKU and YGIKU in multiples of mmPertwip from (W1, W2);
    ''' the first stroke uses colour slot 1 and the others slot 6. Pict2 is not read.
    ''' </summary>
    Sub GimenSirusiP(ByVal Pict2 As Windows.Forms.Control, ByVal W1 As Single, ByVal W2 As Single)
        Dim i As Integer
        For i = 1 To 3
            PrnLine(W1, W2, W1 - 5 * XGIKU * mmPertwip, W2 + 5 * YGIKU * mmPertwip, PRITPP, 0, (ICOL(1)))
            PrnLine(W1 + 3 * XGIKU * mmPertwip, W2, W1 - 2 * XGIKU * mmPertwip, W2 + 5 * YGIKU * mmPertwip, PRITPP, 0, (ICOL(6)))
            PrnLine(W1 + 6 * XGIKU * mmPertwip, W2, W1 + 1 * XGIKU * mmPertwip, W2 + 5 * YGIKU * mmPertwip, PRITPP, 0, (ICOL(6)))
            PrnLine(W1 + 6 * XGIKU * mmPertwip, W2, W1 + 11 * XGIKU * mmPertwip, W2 + 5 * YGIKU * mmPertwip, PRITPP, 0, (ICOL(6)))
            PrnLine(W1 + 4 * XGIKU * mmPertwip, W2 + 1 * YGIKU * mmPertwip, W1 + 7 * XGIKU * mmPertwip, W2 + 5 * YGIKU * mmPertwip, PRITPP, 0, (ICOL(6)))
            PrnLine(W1 + 2 * XGIKU * mmPertwip, W2 + 2 * YGIKU * mmPertwip, W1 + 4 * XGIKU * mmPertwip, W2 + 5 * YGIKU * mmPertwip, PRITPP, 0, (ICOL(6)))

        Next i

    End Sub

    Sub Water(ByVal Pict2 As Windows.Forms.Control, ByVal ZX1 As Single, ByVal ZY1 As Single, ByVal BNAME As String)
        PrnLine(ZX1, ZY1, ZX1 + 20 * XGIKU * mmPertwip, ZY1, PRITPP, 0, (ICOL(1)))
        PrnLine(ZX1 + 9 * XGIKU * mmPertwip, ZY1, ZX1 + 2 * XGIKU * mmPertwip, ZY1 - 3 * YGIKU * mmPertwip, PRITPP * 2, 0, (ICOL(6)))
        PrnLine(ZX1 + 2 * XGIKU * mmPertwip, ZY1 - 3 * YGIKU * mmPertwip, ZX1 + 16 * XGIKU * mmPertwip, ZY1 - 3 * YGIKU * mmPertwip, PRITPP * 2, 0, (ICOL(6)))
        PrnLine(ZX1 + 16 * XGIKU * mmPertwip, ZY1 - 3 * YGIKU * mmPertwip, ZX1 + 9 * XGIKU * mmPertwip, ZY1, PRITPP * 2, 0, (ICOL(6)))
        PrnLine(ZX1 + 3 * XGIKU * mmPertwip, ZY1 + 2 * YGIKU * mmPertwip, ZX1 + 17 * XGIKU * mmPertwip, ZY1 + 2 * YGIKU * mmPertwip, PRITPP * 2, 0, (ICOL(6)))
        PrnLine(ZX1 + 5 * XGIKU * mmPertwip, ZY1 + 4 * YGIKU * mmPertwip, ZX1 + 15 * XGIKU * mmPertwip, ZY1 + 4 * YGIKU * mmPertwip, PRITPP * 2, 0, (ICOL(6)))
        PrnLine(ZX1 + 8 * XGIKU * mmPertwip, ZY1 + 6 * YGIKU * mmPertwip, ZX1 + 12 * XGIKU * mmPertwip, ZY1 + 6 * YGIKU * mmPertwip, PRITPP * 2, 0, (ICOL(6)))

        ttl = BNAME
        PrnText(ZX1 + 20 * XGIKU * mmPertwip, ZY1 + 120 * mmPertwip, 0, ttl, 0, 2.6, (ICOL(6)))

    End Sub
    ''' <summary>
    ''' Dimension line with arrowheads at both ends and a label JJ1. ISUN 1 measures between two
    ''' points and places the label above (IPO1 = 1) or below. ISUN 2 is a vertical dimension at
    ''' ZX1: long spans have arrows inside, and short ones have arrows pointing in from outside.
    ''' </summary>
    Sub SunposenP(ByVal ISUN As Integer, _
ByVal ZX1 As Single, ByVal ZY1 As Single, _
ByVal ZX2 As Single, ByVal ZY2 As Single, _
ByVal JJ1 As String, ByVal IPO1 As Integer, ByVal IPO2 As Integer, ByVal H As Single, ByVal Col As Long)


        Dim Y1 As Single
        Dim YY0 As Single
        Dim SiaYY0 As Integer = 0
        Dim XX1 As Single
        Dim XX20 As Single
        Select Case ISUN
            Case 1
                PrnLine(ZX1, ZY1, ZX2, ZY2, PRITPP, 0, 0)
                ' Horizontal or vertical lines get cross ticks 2 units each side of both ends;
                ' each arrowhead is two strokes 3 units back and 1 unit aside.
                If ZX1 = ZX2 Or ZY1 = ZY2 Then PrnLine(ZX1, ZY1 - 2 * YGIKU * mmPertwip, ZX1, ZY1 + 2 * YGIKU * mmPertwip, PRITPP, 0, 0)
                PrnLine(ZX1, ZY1, ZX1 + 3 * XGIKU * mmPertwip, ZY1 - 1 * YGIKU * mmPertwip, PRITPP, 0, 0)
                PrnLine(ZX1, ZY1, ZX1 + 3 * XGIKU * mmPertwip, ZY1 + 1 * YGIKU * mmPertwip, PRITPP, 0, 0)
                If ZX1 = ZX2 Or ZY1 = ZY2 Then PrnLine(ZX2, ZY2 - 2 * YGIKU * mmPertwip, ZX2, ZY2 + 2 * YGIKU * mmPertwip, PRITPP, 0, 0)
                PrnLine(ZX2, ZY2, ZX2 - 3 * XGIKU * mmPertwip, ZY2 - 1 * YGIKU * mmPertwip, PRITPP, 0, 0)
                PrnLine(ZX2, ZY2, ZX2 - 3 * XGIKU * mmPertwip, ZY2 + 1 * YGIKU * mmPertwip, PRITPP, 0, 0)
                ' The label's X is ZX1 + (span / H) minus the byte length of JJ1 / H; with H = 0
                ' it stays 0.
                If H > 0 Then

                    Y1 = ZX1 + (ZX2 - ZX1) / H - LenMbcs(JJ1) / H

                End If
                If IPO1 = 1 Then
                    If ZX1 = ZX2 Or ZY1 = ZY2 Then
                        YY0 = ZY1 - 1 * YGIKU * mmPertwip
                    Else
                        YY0 = ZY1 - 5 * YGIKU * mmPertwip
                    End If
                Else
                    If ZX1 = ZX2 Or ZY1 = ZY2 Then
                        YY0 = ZY1 + 11 * H / 3 * YGIKU * mmPertwip
                    Else
                        ' For a slanted line with rotated text, AngleTenths becomes the line's
                        ' slope in tenths of a degree; dx = 40 and dy = -30 give atan(0.75), which
                        ' is 36.87 degrees, or 368.7. The label is then lowered along that slope
                        ' from ZX1 to its X, plus H + 0.1 mm.
                        If ITangle = 2 Then
                            AngleTenths = Math.Atan(Math.Abs((ZY1 - ZY2) / (ZX2 - ZX1))) * 180 / 3.141592654 * 10
                        End If
                        YY0 = ZY1 - (Y1 - ZX1) * Math.Tan(AngleTenths / 10 * 3.141592654 / 180) + H + 0.1
                    End If
                End If
                If SiaYY0 = 1 Then
                    If YY0 >= XX1 Then
                        If YY0 - XX1 < 20 * YGIKU * mmPertwip Then
                            YY0 = XX1 + 20 * YGIKU * mmPertwip
                        End If
                    Else
                        If XX1 - YY0 < 20 * YGIKU * mmPertwip Then
                            YY0 = XX1 - 20 * YGIKU * mmPertwip
                        End If
                    End If
                End If

                ttl = JJ1
                If ZX1 = ZX2 Or ZY1 = ZY2 Then
                    PrnText(Y1, YY0, 0, ttl, 0, H, Col)
                Else
                    PrnText(Y1, YY0, 0, ttl, 0, H, Col)
                End If

            Case 2
                ' The span is truncated to tenths of a mm and compared with 8 units; if one unit
                ' is 0.53 mm it truncates to 0.5, so spans of 4.0 mm or more get inside arrows.
                If Int((ZY2 - ZY1) * 10) / 10 >= 8 * Int(YGIKU * mmPertwip * 10) / 10 Then

                    PrnLine(ZX1, ZY1, ZX2, ZY2, PRITPP, 0, 0)

                    PrnLine(ZX1 - 2 * XGIKU * mmPertwip, ZY1, ZX1 + 2 * XGIKU * mmPertwip, ZY1, PRITPP, 0, 0)
                    PrnLine(ZX1, ZY1, ZX1 - 1 * XGIKU * mmPertwip, ZY1 + 3 * YGIKU * mmPertwip, PRITPP, 0, 0)
                    PrnLine(ZX1, ZY1, ZX1 + 1 * XGIKU * mmPertwip, ZY1 + 3 * YGIKU * mmPertwip, PRITPP, 0, 0)


                    PrnLine(ZX2 - 2 * XGIKU * mmPertwip, ZY2, ZX2 - 2 * XGIKU * mmPertwip, ZY2, PRITPP, 0, 0)

                    PrnLine(ZX2, ZY2, ZX2 - 1 * XGIKU * mmPertwip, ZY2 - 3 * YGIKU * mmPertwip, PRITPP, 0, 0)

                    PrnLine(ZX2, ZY2, ZX2 + 1 * XGIKU * mmPertwip, ZY2 - 3 * YGIKU * mmPertwip, PRITPP, 0, 0)
                    PrnLine(ZX1 - 2 * XGIKU * mmPertwip, ZY2, ZX1 + 2 * XGIKU * mmPertwip, ZY2, PRITPP, 0, 0)

                    ' The label goes left of the line for IPO1 = 1 (40 units, or 7 when rotated)
                    ' and 5 units right otherwise, at the span's midpoint + 1 mm.
                    If IPO1 = 1 Then
                        If ITangle = 0 Then
                            XX20 = ZX1 - 40 * YGIKU * mmPertwip
                        Else
                            XX20 = ZX1 - 7 * YGIKU * mmPertwip
                        End If
                    Else
                        XX20 = ZX1 + 5 * YGIKU * mmPertwip
                    End If
                    YY0 = ZY1 + (ZY2 - ZY1) / 2 + 1
                    If SiaYY0 = 1 Then
                        If YY0 >= XX1 Then
                            If YY0 - XX1 < 20 * YGIKU * mmPertwip Then
                                YY0 = XX1 + 20 * YGIKU * mmPertwip
                            End If
                        Else
                            If XX1 - YY0 < 20 * YGIKU * mmPertwip Then
                                YY0 = XX1 - 20 * YGIKU * mmPertwip
                            End If
                        End If
                    End If
                    ttl = JJ1
                    If ITangle = 0 Then
                        PrnText(XX20, YY0, 0, ttl, 0, H, Col)
                    Else
                        ' Rotated labels are moved 2.6 mm up and to the right, by 2.5 mm for text
                        ' 4 mm or taller and by 1.5 mm otherwise.
                        If H >= 4 Then
                            PrnText(XX20 + 2.5, YY0 - 2.6, 0, ttl, 0, H, Col)
                        Else
                            PrnText(XX20 + 1.5, YY0 - 2.6, 0, ttl, 0, H, Col)
                        End If

                    End If
                Else
                    ' Short span: the end bars are 10 units wide, and the arrows point inward from
                    ' outside with 5-unit tails beyond each end.
                    PrnLine(ZX1 - 5 * XGIKU * mmPertwip, ZY1, ZX1 + 5 * XGIKU * mmPertwip, ZY1, PRITPP, 0, 0)

                    PrnLine(ZX1 - 5 * XGIKU * mmPertwip, ZY2, ZX1 + 5 * XGIKU * mmPertwip, ZY2, PRITPP, 0, 0)
                    PrnLine(ZX1, ZY1, ZX1 - 3 * XGIKU * mmPertwip, ZY1 - 3 * YGIKU * mmPertwip, PRITPP, 0, 0)
                    PrnLine(ZX1, ZY1, ZX1 + 3 * XGIKU * mmPertwip, ZY1 - 3 * YGIKU * mmPertwip, PRITPP, 0, 0)
                    PrnLine(ZX1, ZY1, ZX1, ZY1 - 5 * YGIKU * mmPertwip, PRITPP, 0, 0)
                    PrnLine(ZX1, ZY2, ZX1 - 3 * XGIKU * mmPertwip, ZY2 + 3 * YGIKU * mmPertwip, PRITPP, 0, 0)
                    PrnLine(ZX1, ZY2, ZX1 + 3 * XGIKU * mmPertwip, ZY2 + 3 * YGIKU * mmPertwip, PRITPP, 0, 0)
                    PrnLine(ZX1, ZY2, ZX1, ZY2 + 5 * YGIKU * mmPertwip, PRITPP, 0, 0)
                    ' The label goes 2 units below the lower end when IPO2 = 1, otherwise 10 units
                    ' above the upper end.
                    If IPO2 = 1 Then
                        YY0 = ZY2 + 2 * YGIKU * mmPertwip
                    Else
                        YY0 = ZY1 - 10 * YGIKU * mmPertwip
                    End If
                    If SiaYY0 = 1 Then
                        If YY0 >= XX1 Then
                            If YY0 - XX1 < 20 * YGIKU * mmPertwip Then
                                YY0 = XX1 + 20 * YGIKU * mmPertwip
                            End If
                        Else
                            If XX1 - YY0 < 20 * YGIKU * mmPertwip Then
                                YY0 = XX1 - 20 * YGIKU * mmPertwip
                            End If
                        End If
                    End If

                    ttl = JJ1
                    If ITangle = 0 Then
                        PrnText(ZX1 + 5 * YGIKU * mmPertwip, YY0, 0, ttl, 0, H, Col)
                    Else
                        PrnText(ZX1 + 5 * YGIKU * mmPertwip + 1, YY0 - 3, 0, ttl, 0, H, Col)
                    End If

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Records a four-point polygon: the first two corners from (X1, Y1) and (X2, Y2), then (X3,
    ''' Y3) and (X4, Y4), with pen and brush coloured by Col and the flag False. Unlike the other
    ''' shapes, it does not update the page high-water mark.
    ''' </summary>
    Sub Poligon(ByVal X1 As Single, ByVal Y1 As Single, _
            ByVal X2 As Single, ByVal Y2 As Single, _
            ByVal X3 As Single, ByVal Y3 As Single, _
            ByVal X4 As Single, ByVal Y4 As Single, _
            ByVal Wid As Single, _
            ByVal Stl As Integer, ByVal Stl2 As Integer, ByVal Col As Long)

        PSX1 = X1

        PSY1 = Y1

        PSX2 = X2

        PSY2 = Y2

        Dim px(1), py(1) As Single

        px(0) = X3
        py(0) = Y3

        px(1) = X4
        py(1) = Y4

        Dim i As Integer
        Dim pts(3) As System.Drawing.Point
        pts(0) = New Point(MmToPrinter(PSX1), MmToPrinter(PSY1))
        pts(1) = New Point(MmToPrinter(PSX2), MmToPrinter(PSY2))

        For i = 0 To 1
            pts(i + 2) = New Point(MmToPrinter(px(i)), MmToPrinter(py(i)))
        Next i
        Dim pen1 As New Pen(QBColorToColor(Col))
        PrintPageData.SetPlyData(pts, pen1, False, QBColorToBrush(Col))

    End Sub

    ''' <summary>
    ''' Strips trailing zeros from number text but stops once ".0" remains, so "12.500" becomes
    ''' "12.5" and "3.000" becomes "3.0"; text whose last character is not "0", including an empty
    ''' string, is returned as is.
    ''' </summary>
    Public Function tripZero(ByVal oStr As String) As String
        Dim txStr As String

        txStr = oStr
        Do
            If Right(txStr, 1) = "0" Then

                If Right(txStr, 2) = ".0" Then Exit Do

                txStr = Left(txStr, Len(txStr) - 1)

            Else

                Exit Do

            End If
        Loop

        Return txStr
    End Function

End Module
End Namespace
