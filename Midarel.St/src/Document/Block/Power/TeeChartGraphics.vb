Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Xml.Linq
Imports Midarel.St.Chart

Namespace Document.Block.Power
    ''' <summary>
    ''' 折れ線グラフを描画します。系列名は設定ファイル (XML の Series 要素の文字列) から読み込み、
    ''' 値は系列の番号または名前で追加します。X 軸・Y 軸の範囲は追加された値から決めます。
    ''' </summary>
    Public Class TeeChartGraphics
        Implements IChartGraphics

        ''' <summary>
        ''' Series colours repeat every four series, so index 4 gets SteelBlue again.
        ''' </summary>
        Private Shared ReadOnly SeriesColors As Color() = {Color.SteelBlue, Color.OrangeRed, Color.ForestGreen, Color.DarkViolet}
        ''' <summary>
        ''' This is the pixel inset on each side of the plot area. The default 600 by 300 size
        ''' leaves a 520 by 220 plot starting at (40, 40).
        ''' </summary>
        Private Const Margin As Integer = 40

        Private _names As New List(Of String)
        ''' <summary>
        ''' There is one point list per entry in _names, at the same index. Every method that adds a
        ''' name also adds a list, and Draw reads _names(i) for each i in _points.
        ''' </summary>
        Private _points As New List(Of List(Of PointF))

        Public Property Title As String Implements IChartGraphics.Title
        Public Property Size As Size = New Size(600, 300) Implements IChartGraphics.Size

        Public Sub Load(ByVal path As String) Implements IChartGraphics.Load
            ' Names come from the trimmed text of every Series element at any depth. Clear then
            ' drops all points and gives each name an empty list.
            _names.Clear()
            For Each series As XElement In XDocument.Load(path).Descendants("Series")
                _names.Add(series.Value.Trim())
            Next
            Clear()
        End Sub

        Public Sub Clear() Implements IChartGraphics.Clear
            _points.Clear()
            For i As Integer = 0 To _names.Count - 1
                _points.Add(New List(Of PointF))
            Next
        End Sub

        Public Sub AddValue(ByVal name As String, ByVal x As Double, ByVal y As Double) Implements IChartGraphics.AddValue
            ' An unknown name is added as a new series, so later values with that name go into the
            ' same list.
            Dim index As Integer = _names.IndexOf(name)
            If index < 0 Then
                _names.Add(name)
                _points.Add(New List(Of PointF))
                index = _names.Count - 1
            End If
            AddValue(index, x, y)
        End Sub

        Public Sub AddValue(ByVal seriesIndex As Integer, ByVal x As Double, ByVal y As Double) Implements IChartGraphics.AddValue
            ' An index past the end is padded with unnamed series. With one series, index 3 adds
            ' three more.
            Do While _points.Count <= seriesIndex
                _names.Add(String.Empty)
                _points.Add(New List(Of PointF))
            Loop
            _points(seriesIndex).Add(New PointF(CSng(x), CSng(y)))
        End Sub

        Public Function GetBitmap() As Bitmap Implements IChartGraphics.GetBitmap
            Dim bitmap As New Bitmap(Size.Width, Size.Height)
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap)
                Draw(g)
            End Using
            Return bitmap
        End Function

        Public Function GetMetafile() As Metafile Implements IChartGraphics.GetMetafile
            Using reference As New Bitmap(1, 1)
                Using referenceGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(reference)
                    Dim hdc As IntPtr = referenceGraphics.GetHdc()
                    ' The 1-by-1 bitmap only supplies a device context for creating the metafile.
                    ' That context is released before drawing, and the Graphics is disposed before
                    ' the metafile is returned.
                    Dim metafile As New Metafile(hdc, New Rectangle(Point.Empty, Size), MetafileFrameUnit.Pixel)
                    referenceGraphics.ReleaseHdc(hdc)
                    Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(metafile)
                        Draw(g)
                    End Using
                    Return metafile
                End Using
            End Using
        End Function

        Private Sub Draw(ByVal g As System.Drawing.Graphics)
            g.Clear(Color.White)
            Dim all As List(Of PointF) = _points.SelectMany(Function(p) p).ToList()
            Dim plot As New Rectangle(Margin, Margin, Size.Width - Margin * 2, Size.Height - Margin * 2)
            Using font As New Font("Arial", 9)
                If Not String.IsNullOrEmpty(Title) Then g.DrawString(Title, font, Brushes.Black, Margin, 8)
                g.DrawRectangle(Pens.Black, plot)
                ' With no points, or a size too small for a plot, only the background, title and
                ' frame are drawn.
                If all.Count = 0 OrElse plot.Width <= 0 OrElse plot.Height <= 0 Then Return

                Dim minX As Single = all.Min(Function(p) p.X), maxX As Single = all.Max(Function(p) p.X)
                ' Y is scaled from zero to the largest Y (at least 1), and the X span is at least
                ' 1, so a single point or equal X values do not divide by zero.
                Dim maxY As Single = Math.Max(1, all.Max(Function(p) p.Y))
                Dim spanX As Single = Math.Max(1, maxX - minX)
                g.DrawString(minX.ToString(), font, Brushes.Black, plot.Left, plot.Bottom + 4)
                g.DrawString(maxX.ToString(), font, Brushes.Black, plot.Right - 20, plot.Bottom + 4)
                g.DrawString(maxY.ToString(), font, Brushes.Black, 2, plot.Top)
                For i As Integer = 0 To _points.Count - 1
                    ' Points are sorted by X and then mapped. With X from 0 to 10 and maxY 50 at
                    ' the default size, the point (5, 25) lands at (40 + 0.5 * 520, 260 - 0.5 *
                    ' 220) = (300, 150).
                    Dim points As PointF() = _points(i).OrderBy(Function(p) p.X).Select(
                        Function(p) New PointF(plot.Left + (p.X - minX) / spanX * plot.Width, plot.Bottom - p.Y / maxY * plot.Height)).ToArray()
                    Using pen As New Pen(SeriesColors(i Mod SeriesColors.Length), 2)
                        If points.Length > 1 Then g.DrawLines(pen, points)
                        If points.Length = 1 Then g.DrawEllipse(pen, points(0).X - 2, points(0).Y - 2, 4, 4)
                        If Not String.IsNullOrEmpty(_names(i)) Then
                            ' Legend labels stack 14 pixels per series index from the top right of
                            ' the plot, so an unnamed series leaves a gap.
                            g.DrawString(_names(i), font, pen.Brush, plot.Right - 120, plot.Top + 4 + i * 14)
                        End If
                    End Using
                Next
            End Using
        End Sub
    End Class
End Namespace
