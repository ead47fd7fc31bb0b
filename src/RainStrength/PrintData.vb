' Collects the text, lines, ellipses, rectangles and polygons of one page in five lists and then
' replays them onto a Graphics. A caller sets the two paper factors, adds items with the Set
' methods, and then calls PrintPage or ExecPrint from a print event, or PrintPage with a bitmap to
' draw an enlarged copy. ClearData empties the lists for the next page but keeps the factors.
' Items are drawn by kind in a fixed order, first all strings, then lines, ellipses, rectangles
' and polygons, so a later kind paints over an earlier one whatever order the items were added in.
Namespace RainStrength
''' <summary>
''' Holds the drawing items for one report page. Coordinates are scaled to the paper when each item
''' is added; the brushes and pens passed in are stored as given, the fonts as their size in points
''' in world units, so that a page in points draws them at their own size.
''' </summary>
Public Class PrintData

#Region "構造体"
    ''' <summary>
    ''' One text item. Location is already scaled to the paper; GetPoint multiplies it again by the
    ''' integer bitmap factor, so (10,20) at 3 gives (30,60). Rotate is handed to RotateTransform,
    ''' which reads it as degrees.
    ''' </summary>
    Private Structure StringData
        Public Text As String
        Public Location As Point
        Public Font As Font
        Public Brush As Brush
        Public RotateFlag As Boolean
        Public Rotate As Integer
        Public Sub New(AValue As String, APoint As Point, AFont As Font, ABrush As Brush, ARotateFlag As Boolean, ARotate As Integer)
            Text = AValue
            Location = APoint
            Font = AFont
            Brush = ABrush
            RotateFlag = ARotateFlag
            Rotate = ARotate
        End Sub
        Public Function GetPoint(Magnification As Integer) As Point
            Return New Point(Location.X * Magnification, Location.Y * Magnification)
        End Function
    End Structure

    ''' <summary>
    ''' One straight line; GetPointI and GetPointJ give its start and end multiplied by the bitmap
    ''' factor.
    ''' </summary>
    Private Structure LineData
        Public StartPoint As Point
        Public EndPoint As Point
        Public Pen As Pen
        Public Sub New(APointI As Point, APointJ As Point, APen As Pen)
            StartPoint = APointI
            EndPoint = APointJ
            Pen = APen
        End Sub
        Public Function GetPointI(Magnification As Integer) As Point
            Return New Point(StartPoint.X * Magnification, StartPoint.Y * Magnification)
        End Function
        Public Function GetPointJ(Magnification As Integer) As Point
            Return New Point(EndPoint.X * Magnification, EndPoint.Y * Magnification)
        End Function
    End Structure

    ''' <summary>
    ''' One ellipse, stored as the top-left corner and size of its bounding box; Fill decides
    ''' whether Brush is also painted after the outline.
    ''' </summary>
    Private Structure CircleData
        Public Location As Point
        Public Size As Size
        Public Pen As Pen
        Public Fill As Boolean
        Public Brush As Brush
        Public Sub New(APoint As Point, ASize As Size, APen As Pen, AFill As Boolean, ABrush As Brush)
            Location = APoint
            Size = ASize
            Pen = APen
            Fill = AFill
            Brush = ABrush
        End Sub
        Public Function GetPoint(Magnification As Integer) As Point
            Return New Point(Location.X * Magnification, Location.Y * Magnification)
        End Function
        Public Function GetSize(Magnification As Integer) As Size
            Return New Size(Size.Width * Magnification, Size.Height * Magnification)
        End Function
    End Structure

    ''' <summary>
    ''' One rectangle given by its top-left corner and size; Fill works as for the ellipse.
    ''' </summary>
    Private Structure RectangleData
        Public Location As Point
        Public Size As Size
        Public Pen As Pen
        Public Fill As Boolean
        Public Brush As Brush
        Public Sub New(APoint As Point, ASize As Size, APen As Pen, AFill As Boolean, ABrush As Brush)
            Location = APoint
            Size = ASize
            Pen = APen
            Fill = AFill
            Brush = ABrush
        End Sub
        Public Function GetPoint(Magnification As Integer) As Point
            Return New Point(Location.X * Magnification, Location.Y * Magnification)
        End Function
        Public Function GetSize(Magnification As Integer) As Size
            Return New Size(Size.Width * Magnification, Size.Height * Magnification)
        End Function
    End Structure

    ''' <summary>
    ''' One polygon. The constructor builds a new array of vertices, so a later change to the
    ''' caller's array does not reach the stored item.
    ''' </summary>
    Private Structure PolygonData
        Public Points() As Point
        Public Pen As Pen
        Public Fill As Boolean
        Public Brush As Brush
        Public Sub New(APoint() As Point, APen As Pen, AFill As Boolean, ABrush As Brush)
            ReDim Points(APoint.Length - 1)
            For i As Integer = 0 To APoint.Length - 1
                Points(i) = New Point(APoint(i))
            Next
            Pen = APen
            Fill = AFill
            Brush = ABrush
        End Sub
        ''' <summary>
        ''' Returns a new array on each call, so the stored vertices stay at paper scale for the
        ''' next draw.
        ''' </summary>
        Public Function GetPoint(Magnification As Integer) As Point()
            Dim AP(Points.Length - 1) As Point
            For i As Integer = 0 To Points.Length - 1
                AP(i) = New Point(Points(i).X * Magnification, Points(i).Y * Magnification)
            Next
            Return AP
        End Function
    End Structure
#End Region

#Region "変数"
    ''' <summary>
    ''' One list per kind of item; each list is drawn in its own pass, in the order its items were
    ''' added.
    ''' </summary>
    Private StrDataList As New List(Of StringData)
    Private LinDataList As New List(Of LineData)
    Private CirDataList As New List(Of CircleData)
    Private RctDataList As New List(Of RectangleData)
    Private PlyDataList As New List(Of PolygonData)
    ''' <summary>
    ''' Both factors start at 1.0, so a caller that never sets them gets coordinates stored
    ''' unchanged.
    ''' </summary>
    Private mPaperMagnificationW As Double = 1.0
    Private mPaperMagnificationH As Double = 1.0
#End Region

#Region "内容設定"
    ''' <summary>
    ''' 文字情報を設定
    ''' </summary>
    ''' <param name="AValue">文字列</param>
    ''' <param name="APoint">軸足座標</param>
    ''' <param name="AFont">フォント</param>
    ''' <param name="ABrush">ブラシ</param>
    Public Sub SetStrData(AValue As String, APoint As Point, AFont As Font, ABrush As Brush, ARotateFlag As Boolean, ARotate As Integer)
        ' Text that does not start with "&" is kept as is. Text that does start with it loses its
        ' first character, and every remaining character gets an "&" before it: "&AB" becomes
        ' "&A&B", and a lone "&" becomes empty. With HotkeyPrefix.Show in the draw methods, each
        ' of those characters is then drawn underlined.
        Dim ATemp As String = AValue
        If Mid(AValue, 1, 1) = "&" Then
            ATemp = ""
            For i As Integer = 0 To AValue.Length - 1
                If i > 0 Then
                    ATemp &= "&" & AValue(i)
                End If
            Next
        End If
        ' The scale factors in effect now are applied once, here. Items added before a factor is
        ' changed are not rescaled. The Double result is narrowed to Integer with
        ' round-half-to-even: X=5 at a factor of 0.5 gives 2.5, which is stored as 2.
        ' The font is kept at its size in points as world units, which both runtimes draw in the
        ' page's units; Mono's libgdiplus draws a font in points at 96 dpi on any page.
        StrDataList.Add(New StringData(ATemp, New Point(APoint.X * PaperMagnificationW, APoint.Y * PaperMagnificationH),
                                       New Font(AFont.FontFamily, AFont.SizeInPoints, AFont.Style, GraphicsUnit.World), ABrush, ARotateFlag, ARotate))
    End Sub

    ''' <summary>
    ''' 直線情報を設定
    ''' </summary>
    ''' <param name="APointI">始点座標</param>
    ''' <param name="APointJ">終点座標</param>
    ''' <param name="APen">ペン</param>
    Public Sub SetLinData(APointI As Point, APointJ As Point, APen As Pen)
        ' Each end point is multiplied by the factor of its own axis. At W=2 and H=0.5, the line
        ' (10,10)-(30,40) is stored as (20,5)-(60,20).
        LinDataList.Add(New LineData(New Point(APointI.X * PaperMagnificationW, APointI.Y * PaperMagnificationH), New Point(APointJ.X * PaperMagnificationW, APointJ.Y * PaperMagnificationH), APen))
    End Sub

    ''' <summary>
    ''' 円情報を設定
    ''' </summary>
    ''' <param name="APoint">弧の始点座標</param>
    ''' <param name="ASize">弧の大きさ</param>
    ''' <param name="APen">ペン</param>
    Public Sub SetCirData(APoint As Point, ASize As Size, APen As Pen, AFill As Boolean, ABrush As Brush)
        ' Width is scaled by W and height by H, so a circle becomes an ellipse when the factors
        ' differ: 100x100 at W=1.5 and H=1 is stored as 150x100.
        CirDataList.Add(New CircleData(New Point(APoint.X * PaperMagnificationW, APoint.Y * PaperMagnificationH), New Size(ASize.Width * PaperMagnificationW, ASize.Height * PaperMagnificationH), APen, AFill, ABrush))
    End Sub

    ''' <summary>
    ''' 四角形情報の設定
    ''' </summary>
    ''' <param name="APoint">四角の左上座標</param>
    ''' <param name="ASize">四角の幅</param>
    ''' <param name="APen">ペン</param>
    Public Sub SetRctData(APoint As Point, ASize As Size, APen As Pen, AFill As Boolean, ABrush As Brush)
        ' Corner and size are scaled by axis just as for the ellipse.
        RctDataList.Add(New RectangleData(New Point(APoint.X * PaperMagnificationW, APoint.Y * PaperMagnificationH), New Size(ASize.Width * PaperMagnificationW, ASize.Height * PaperMagnificationH), APen, AFill, ABrush))
    End Sub

    ''' <summary>
    ''' 多角形情報の設定
    ''' </summary>
    ''' <param name="APoint">多角形の頂点座標</param>
    ''' <param name="APen">ペン</param>
    Public Sub SetPlyData(APoint() As Point, APen As Pen, AFill As Boolean, ABrush As Brush)
        ' Each vertex is scaled into a new array before PolygonData copies it again.
        Dim AP(APoint.Length - 1) As Point
        For i As Integer = 0 To APoint.Length - 1
            AP(i) = New Point(APoint(i).X * PaperMagnificationW, APoint(i).Y * PaperMagnificationH)
        Next
        PlyDataList.Add(New PolygonData(AP, APen, AFill, ABrush))
    End Sub
#End Region

    ''' <summary>
    ''' 印刷を実行
    ''' </summary>
    ''' <param name="e">印刷イベント</param>
    Public Sub PrintPage(ByRef e As System.Drawing.Printing.PrintPageEventArgs)
        ' Draws at the stored paper coordinates with no further factor.
        ExecPrint(e.Graphics)
    End Sub
    Public Sub PrintPage(ByRef Img As Bitmap, ByVal Magnification As Integer)
        ' The bitmap is cleared to white so the copy has an opaque background; the Graphics is
        ' disposed here, while the bitmap stays with the caller.
        Dim g As Graphics = Graphics.FromImage(Img) 'クリップボードコピー(拡大)
        g.Clear(Color.White)
        ExecPrintInClipBoard(g, Magnification)
        g.Dispose()
    End Sub
    ''' <summary>
    ''' プリンタへ印刷を行う
    ''' </summary>
    ''' <param name="g">グラフィック情報</param>
    Public Sub ExecPrint(ByRef g As Graphics)
        ' Near on both axes makes Location the top-left corner of the text. HotkeyPrefix.Show
        ' turns an "&" into an underline under the next character instead of drawing it, which the
        ' conversion in SetStrData depends on.
        Dim dstFmt As New StringFormat
        dstFmt.Alignment = StringAlignment.Near
        dstFmt.LineAlignment = StringAlignment.Near
        dstFmt.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show

        For Each w In StrDataList
            If w.RotateFlag Then
                ' The rotation is about the page origin, not about the text location. The location
                ' is therefore read in the rotated space. Restore returns the following items to
                ' the unrotated space. Only a rotated string saves the state, so every Save has
                ' its Restore.
                Dim gs As Drawing2D.GraphicsState = g.Save()
                g.RotateTransform(w.Rotate) '回転する
                g.DrawString(w.Text, w.Font, w.Brush, w.Location, dstFmt)
                g.Restore(gs)
            Else
                g.DrawString(w.Text, w.Font, w.Brush, w.Location, dstFmt)
            End If
        Next

        For Each l In LinDataList
            g.DrawLine(l.Pen, l.StartPoint, l.EndPoint)
        Next

        For Each c In CirDataList
            Dim R As New RectangleF(c.Location, c.Size)
            ' The outline is drawn first and the fill after it, so with a wide pen the fill covers
            ' the inner half of the outline.
            g.DrawEllipse(c.Pen, R)
            If c.Fill Then
                g.FillEllipse(c.Brush, R)
            End If
        Next

        For Each rd In RctDataList
            ' Rectangle holds integers, which matches the Integer values stored by SetRctData.
            Dim R As New Rectangle(rd.Location, rd.Size)
            g.DrawRectangle(rd.Pen, R)
            If rd.Fill Then
                g.FillRectangle(rd.Brush, R)
            End If
        Next

        For Each p In PlyDataList
            ' A filled polygon gets only the brush and no outline, and an unfilled one gets only
            ' the pen. Winding mode fills overlapping or self-crossing areas as a whole instead of
            ' leaving holes.
            If p.Fill Then
                g.FillPolygon(p.Brush, p.Points, Drawing2D.FillMode.Winding)
            Else
                g.DrawPolygon(p.Pen, p.Points)
            End If
        Next
        dstFmt.Dispose()

    End Sub

    ''' <summary>
    ''' Follows the same order as ExecPrint, but every coordinate and size passes through the Get
    ''' methods and is multiplied by Magnification. Font sizes and pen widths are not multiplied, so
    ''' at 2 the layout doubles while text and line widths keep their size in page units. Because
    ''' the rotation is about the origin and the factor is the same on both axes, rotated text still
    ''' lands at its enlarged position.
    ''' </summary>
    Public Sub ExecPrintInClipBoard(ByRef g As Graphics, ByVal Magnification As Integer)
        Dim dstFmt As New StringFormat
        dstFmt.Alignment = StringAlignment.Near
        dstFmt.LineAlignment = StringAlignment.Near
        dstFmt.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show

        For Each w In StrDataList
            If w.RotateFlag Then
                ' Save and Restore keep the rotation to this one string, just as in ExecPrint.
                Dim gs As Drawing2D.GraphicsState = g.Save()
                g.RotateTransform(w.Rotate) '回転する
                g.DrawString(w.Text, w.Font, w.Brush, w.GetPoint(Magnification), dstFmt)
                g.Restore(gs)
            Else
                g.DrawString(w.Text, w.Font, w.Brush, w.GetPoint(Magnification), dstFmt)
            End If
        Next

        For Each l In LinDataList
            g.DrawLine(l.Pen, l.GetPointI(Magnification), l.GetPointJ(Magnification))
        Next

        For Each c In CirDataList
            Dim R As New RectangleF(c.GetPoint(Magnification), c.GetSize(Magnification))
            g.DrawEllipse(c.Pen, R)
            If c.Fill Then
                g.FillEllipse(c.Brush, R)
            End If
        Next

        For Each rd In RctDataList
            Dim R As New Rectangle(rd.GetPoint(Magnification), rd.GetSize(Magnification))
            g.DrawRectangle(rd.Pen, R)
            If rd.Fill Then
                g.FillRectangle(rd.Brush, R)
            End If
        Next

        For Each p In PlyDataList
            If p.Fill Then
                g.FillPolygon(p.Brush, p.GetPoint(Magnification), Drawing2D.FillMode.Winding)
            Else
                g.DrawPolygon(p.Pen, p.GetPoint(Magnification))
            End If
        Next
        dstFmt.Dispose()
    End Sub

    ''' <summary>
    ''' 全てのデータを消去
    ''' </summary>
    Public Sub ClearData()
        ' Only the items are removed; the paper factors keep their last values for the next page.
        StrDataList.Clear()
        LinDataList.Clear()
        CirDataList.Clear()
        RctDataList.Clear()
        PlyDataList.Clear()
    End Sub

    ''' <summary>
    ''' Can be set from outside but read only inside the class. A Double allows fractional factors
    ''' such as 0.5, and a new value must be set before the items of a page are added.
    ''' </summary>
    Public Property PaperMagnificationW() As Double
        Private Get
            Return mPaperMagnificationW
        End Get
        Set(ByVal value As Double)
            mPaperMagnificationW = value
        End Set
    End Property
    ''' <summary>
    ''' The vertical counterpart of PaperMagnificationW; it is applied to Y coordinates and heights.
    ''' </summary>
    Public Property PaperMagnificationH() As Double
        Private Get
            Return mPaperMagnificationH
        End Get
        Set(ByVal value As Double)
            mPaperMagnificationH = value
        End Set
    End Property

End Class
End Namespace
