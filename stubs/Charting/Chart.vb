' Stand-in for System.Windows.Forms.DataVisualization.Charting: Mono's assembly throws
' NotImplementedException (ChartAreas.Add). A plain renderer, written from the calls of part 001:
' a Chart control holding series of points (bound from a data source or added one by one) and
' drawing them simply: columns (stacked for the stacked types), horizontal bars, lines or points,
' with titles, axis titles, labels and a legend; tooltips through GetToolTipText.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Linq
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    ' In the order part 001's ChartNameToTypeID / ChartTypeIDToName number them (0 to 34).
    Public Enum SeriesChartType
        Point
        FastPoint
        Bubble
        Line
        Spline
        StepLine
        FastLine
        Bar
        StackedBar
        StackedBar100
        Column
        StackedColumn
        StackedColumn100
        Area
        SplineArea
        StackedArea
        StackedArea100
        Pie
        Doughnut
        Stock
        Candlestick
        Range
        SplineRange
        RangeBar
        RangeColumn
        Radar
        Polar
        ErrorBar
        BoxPlot
        Renko
        ThreeLineBreak
        Kagi
        PointAndFigure
        Funnel
        Pyramid
    End Enum

    ''' <summary>
    ''' Only the first six of the library's marker styles, with the same numbers. The library's enum
    ''' goes on after Cross with Star4, Star5, Star6 and Star10.
    ''' </summary>
    Public Enum MarkerStyle
        None
        Square
        Circle
        Diamond
        Triangle
        Cross
    End Enum

    Public Enum AxisType
        Primary
        Secondary
    End Enum

    ''' <summary>
    ''' Interval is read only for the X axis, to thin out the category labels. The value axis's grid
    ''' always follows NiceStep, whereas the library also spaces the value axis by its Interval.
    ''' </summary>
    Public Class Axis
        Public Property Interval As Double
        Public Property Title As String = ""
    End Class

    Public Class ChartArea
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    ' The name is not kept: the callers find their chart area by position.
    Public Class ChartAreaCollection
        Inherits Collections.ObjectModel.Collection(Of ChartArea)
        Public Overloads Function Add(name As String) As ChartArea
            Dim a As New ChartArea
            Add(a)
            Return a
        End Function
    End Class

    Public Class Title
        Public Property Text As String = ""
    End Class

    Public Class TitleCollection
        Inherits Collections.ObjectModel.Collection(Of Title)
        Public Overloads Function Add(text As String) As Title
            Dim t As New Title With {.Text = text}
            Add(t)
            Return t
        End Function
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double() = {0}
        Public Property AxisLabel As String = ""

        Public Overrides Function ToString() As String
            Return "{X=" & If(AxisLabel <> "", AxisLabel, XValue.ToString()) & ", Y=" & YValues(0).ToString() & "}"
        End Function
    End Class

    Public Class DataPointCollection
        Inherits Collections.ObjectModel.Collection(Of DataPoint)

        Private Shared Function ToDouble(v As Object) As Double
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return 0
            If TypeOf v Is Date Then Return CDate(v).ToOADate()
            Dim d As Double
            If Double.TryParse(Convert.ToString(v, Globalization.CultureInfo.CurrentCulture), d) Then Return d
            Return 0
        End Function

        ' A numeric X is kept as the value; any other X labels the point at its position.
        Public Function AddXY(xValue As Object, ParamArray yValue As Object()) As Integer
            Dim p As New DataPoint With {.YValues = Array.ConvertAll(If(yValue.Length = 0, New Object() {0}, yValue), AddressOf ToDouble)}
            Dim d As Double
            If xValue IsNot Nothing AndAlso (TypeOf xValue Is Date OrElse (Not TypeOf xValue Is String AndAlso Double.TryParse(Convert.ToString(xValue), d))) Then
                p.XValue = ToDouble(xValue)
            Else
                p.XValue = Count + 1
                p.AxisLabel = Convert.ToString(xValue)
            End If
            Add(p)
            Return Count - 1
        End Function

        Public Function AddY(ParamArray yValue As Object()) As Integer
            Dim p As New DataPoint With {.XValue = Count + 1, .YValues = Array.ConvertAll(yValue, AddressOf ToDouble)}
            Add(p)
            Return Count - 1
        End Function

        ' One point per item of the source: X from xField, Y from the comma-separated yFields.
        Public Sub DataBind(dataSource As Collections.IEnumerable, xField As String, yFields As String, otherFields As String)
            ' otherFields is ignored here. The library binds the data point properties that it
            ' names.
            Clear()
            If TypeOf dataSource Is IListSource Then dataSource = CType(dataSource, IListSource).GetList()
            For Each item As Object In dataSource
                Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
                Dim ys As New List(Of Object)
                For Each yf As String In yFields.Split(","c)
                    Dim yp As PropertyDescriptor = props.Find(yf.Trim(), True)
                    ys.Add(If(yp Is Nothing, Nothing, yp.GetValue(item)))
                Next
                If String.IsNullOrEmpty(xField) Then
                    AddY(ys.ToArray())
                Else
                    Dim xp As PropertyDescriptor = props.Find(xField, True)
                    AddXY(If(xp Is Nothing, Nothing, xp.GetValue(item)), ys.ToArray())
                End If
            Next
        End Sub
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
        Public Property CustomProperties As String = ""
        ''' <summary>
        ''' XAxisType, YAxisType and CustomProperties are stored but never read by Render, so every
        ''' series is drawn against the one value scale. The library plots secondary-axis series
        ''' against their own axis and applies the custom properties it knows.
        ''' </summary>
        Public Property XAxisType As AxisType = AxisType.Primary
        Public Property YAxisType As AxisType = AxisType.Primary
        Public Property Color As Color = Color.Empty
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class SeriesCollection
        Inherits Collections.ObjectModel.Collection(Of Series)
        Public Overloads Function Add(name As String) As Series
            Dim s As New Series With {.Name = name}
            Add(s)
            Return s
        End Function
    End Class

    Public Class HitTestResult
        Public Property [Object] As Object
        Public Property Series As Series
        Public Property PointIndex As Integer = -1
    End Class

    Public Class ToolTipEventArgs
        Inherits EventArgs
        Public Property X As Integer
        Public Property Y As Integer
        Public Property HitTestResult As HitTestResult
        Public Property Text As String = ""

        Public Sub New(x As Integer, y As Integer, text As String, result As HitTestResult)
            Me.X = x
            Me.Y = y
            Me.Text = text
            HitTestResult = result
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Palette As Color() = {Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.Firebrick, Color.MediumPurple, Color.Goldenrod, Color.Teal, Color.SlateGray}

        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property ChartAreas As New ChartAreaCollection
        Public ReadOnly Property Titles As New TitleCollection
        Public Property DataSource As Object

        Public Event GetToolTipText(sender As Object, e As ToolTipEventArgs)

        Private ReadOnly _Tip As New ToolTip
        Private _TipText As String = ""
        Private ReadOnly _Hits As New List(Of KeyValuePair(Of Rectangle, HitTestResult))

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ' The callers bind each series' points themselves (Points.DataBind): only a redraw here.
        Public Sub DataBind()
            ' The DataSource property is never read in this stub. The library's Chart.DataBind
            ' binds DataSource to each series through its XValueMember and YValueMembers.
            Invalidate()
        End Sub

        ' Control.DrawToBitmap does not call this control's painting under Mono: the chart is drawn
        ' straight into the bitmap.
        Public Shadows Sub DrawToBitmap(bitmap As Bitmap, targetBounds As Rectangle)
            Using g As Graphics = Graphics.FromImage(bitmap)
                g.SetClip(targetBounds)
                g.TranslateTransform(targetBounds.X, targetBounds.Y)
                Render(g, New Rectangle(0, 0, targetBounds.Width, targetBounds.Height))
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Render(e.Graphics, ClientRectangle)
        End Sub

        Private Shared Function IsStacked(t As SeriesChartType) As Boolean
            Return t = SeriesChartType.StackedColumn OrElse t = SeriesChartType.StackedColumn100 OrElse t = SeriesChartType.StackedBar OrElse
                   t = SeriesChartType.StackedBar100 OrElse t = SeriesChartType.StackedArea OrElse t = SeriesChartType.StackedArea100
        End Function

        Private Shared Function IsBar(t As SeriesChartType) As Boolean
            Return t = SeriesChartType.Bar OrElse t = SeriesChartType.StackedBar OrElse t = SeriesChartType.StackedBar100 OrElse t = SeriesChartType.RangeBar
        End Function

        Private Shared Function IsLine(t As SeriesChartType) As Boolean
            Return t = SeriesChartType.Line OrElse t = SeriesChartType.Spline OrElse t = SeriesChartType.StepLine OrElse t = SeriesChartType.FastLine OrElse
                   t = SeriesChartType.Area OrElse t = SeriesChartType.SplineArea OrElse t = SeriesChartType.StackedArea OrElse t = SeriesChartType.StackedArea100 OrElse
                   t = SeriesChartType.Radar OrElse t = SeriesChartType.Polar
        End Function

        Private Shared Function IsPoint(t As SeriesChartType) As Boolean
            Return t = SeriesChartType.Point OrElse t = SeriesChartType.FastPoint OrElse t = SeriesChartType.Bubble
        End Function

        Private Function SeriesColor(i As Integer) As Color
            Return If(Series(i).Color.IsEmpty, Palette(i Mod Palette.Length), Series(i).Color)
        End Function

        Private Sub Render(g As Graphics, bounds As Rectangle)
            _Hits.Clear()
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(BackColor)
            Dim f As Font = Font
            Dim top As Integer = bounds.Top + 4
            Using tf As New Font(f.FontFamily, f.Size + 3, FontStyle.Bold)
                For Each t As Title In Titles
                    Dim sz As SizeF = g.MeasureString(t.Text, tf)
                    g.DrawString(t.Text, tf, Brushes.Black, bounds.Left + (bounds.Width - sz.Width) / 2, top)
                    top += CInt(sz.Height) + 2
                Next
            End Using
            If Series.Count = 0 Then Return

            ' Only the first chart area's axes are used, and every series is drawn into one plot.
            ' The library draws each area in ChartAreas with the series assigned to it.
            Dim axX As Axis = If(ChartAreas.Count > 0, ChartAreas(0).AxisX, New Axis)
            Dim axY As Axis = If(ChartAreas.Count > 0, ChartAreas(0).AxisY, New Axis)
            Dim n As Integer = 0
            For Each s As Series In Series
                n = Math.Max(n, s.Points.Count)
            Next

            ' Category labels: the first series that has points names them.
            Dim labels(n - 1) As String
            For Each s As Series In Series
                For i As Integer = 0 To s.Points.Count - 1
                    If labels(i) Is Nothing Then labels(i) = If(s.Points(i).AxisLabel <> "", s.Points(i).AxisLabel, s.Points(i).XValue.ToString())
                Next
            Next

            ' Value range: stacked series add up per category.
            Dim maxV As Double = 0, minV As Double = 0
            Dim posSum(n - 1) As Double, negSum(n - 1) As Double
            For Each s As Series In Series
                For i As Integer = 0 To s.Points.Count - 1
                    Dim v As Double = s.Points(i).YValues(0)
                    If IsStacked(s.ChartType) Then
                        If v >= 0 Then posSum(i) += v Else negSum(i) += v
                        maxV = Math.Max(maxV, posSum(i)) : minV = Math.Min(minV, negSum(i))
                    Else
                        maxV = Math.Max(maxV, v) : minV = Math.Min(minV, v)
                    End If
                Next
            Next
            Dim stepV As Double = NiceStep(If(maxV - minV = 0, 1, maxV - minV) / 5)
            maxV = Math.Ceiling(maxV / stepV) * stepV
            minV = Math.Floor(minV / stepV) * stepV
            If maxV = minV Then maxV = minV + stepV

            ' Legend to the right when there is more than one series.
            Dim legendW As Integer = 0
            If Series.Count > 1 Then
                For Each s As Series In Series
                    legendW = Math.Max(legendW, CInt(g.MeasureString(s.Name, f).Width) + 24)
                Next
            End If

            Dim horizontal As Boolean = IsBar(Series(0).ChartType)
            Dim valueLabelW As Integer = CInt(Math.Max(g.MeasureString(maxV.ToString("G6"), f).Width, g.MeasureString(minV.ToString("G6"), f).Width)) + 6
            Dim catLabelW As Integer = 0
            For Each l As String In labels
                catLabelW = Math.Max(catLabelW, CInt(g.MeasureString(If(l, ""), f).Width) + 6)
            Next
            Dim lineH As Integer = f.Height
            Dim xTitleH As Integer = If(axX.Title <> "", lineH + 4, 0)
            Dim yTitleW As Integer = If(axY.Title <> "", lineH + 4, 0)

            Dim plot As Rectangle
            Dim slot As Double
            Dim rotate As Boolean = False
            If horizontal Then
                plot = Rectangle.FromLTRB(bounds.Left + 8 + xTitleH + Math.Min(catLabelW, bounds.Width \ 3), top + 4,
                                          bounds.Right - 8 - legendW, bounds.Bottom - 8 - lineH - 4 - yTitleW)
                slot = plot.Height / Math.Max(n, 1)
            Else
                slot = (bounds.Width - 16 - legendW - yTitleW - valueLabelW) / Math.Max(n, 1)
                rotate = catLabelW > slot
                Dim catH As Integer = If(rotate, Math.Min(catLabelW, bounds.Height \ 3), lineH + 4)
                plot = Rectangle.FromLTRB(bounds.Left + 8 + yTitleW + valueLabelW, top + 4,
                                          bounds.Right - 8 - legendW, bounds.Bottom - 8 - xTitleH - catH)
            End If
            If plot.Width < 10 OrElse plot.Height < 10 Then Return
            If Not horizontal Then slot = plot.Width / Math.Max(n, 1)

            ' Maps a value to its pixel on the value axis.
            Dim toPix = Function(v As Double) As Single
                            If horizontal Then Return CSng(plot.Left + (v - minV) / (maxV - minV) * plot.Width)
                            Return CSng(plot.Bottom - (v - minV) / (maxV - minV) * plot.Height)
                        End Function

            ' Grid and value labels.
            Using gridPen As New Pen(Color.Gainsboro)
                Dim v As Double = minV
                While v <= maxV + stepV / 2
                    Dim p As Single = toPix(v)
                    Dim txt As String = v.ToString("G6")
                    Dim sz As SizeF = g.MeasureString(txt, f)
                    If horizontal Then
                        g.DrawLine(gridPen, p, plot.Top, p, plot.Bottom)
                        g.DrawString(txt, f, Brushes.Black, p - sz.Width / 2, plot.Bottom + 2)
                    Else
                        g.DrawLine(gridPen, plot.Left, p, plot.Right, p)
                        g.DrawString(txt, f, Brushes.Black, plot.Left - sz.Width - 2, p - sz.Height / 2)
                    End If
                    v += stepV
                End While
            End Using
            g.DrawRectangle(Pens.Gray, plot)

            ' Category labels, every Interval-th one (or as many as fit).
            Dim every As Integer = If(axX.Interval >= 1, CInt(axX.Interval), 1)
            If horizontal OrElse rotate Then every = Math.Max(every, CInt(Math.Ceiling(lineH / Math.Max(slot, 0.1))))
            For i As Integer = 0 To n - 1 Step every
                Dim txt As String = If(labels(i), "")
                Dim sz As SizeF = g.MeasureString(txt, f)
                Dim c As Single = CSng(If(horizontal, plot.Top, plot.Left) + slot * (i + 0.5))
                If horizontal Then
                    g.DrawString(txt, f, Brushes.Black, New RectangleF(bounds.Left + 4 + xTitleH, c - sz.Height / 2, plot.Left - bounds.Left - 8 - xTitleH, sz.Height))
                ElseIf rotate Then
                    Dim st = g.Save()
                    g.TranslateTransform(c - sz.Height / 2, plot.Bottom + 4)
                    g.RotateTransform(90)
                    g.DrawString(txt, f, Brushes.Black, New RectangleF(0, -sz.Height, plot.Height, sz.Height))
                    g.Restore(st)
                Else
                    g.DrawString(txt, f, Brushes.Black, c - sz.Width / 2, plot.Bottom + 4)
                End If
            Next

            ' Axis titles: X below (left of a bar chart), Y beside.
            If axX.Title <> "" Then
                Dim sz As SizeF = g.MeasureString(axX.Title, f)
                If horizontal Then
                    DrawVertical(g, axX.Title, f, bounds.Left + 4, plot.Top + (plot.Height + sz.Width) / 2)
                Else
                    g.DrawString(axX.Title, f, Brushes.Black, plot.Left + (plot.Width - sz.Width) / 2, bounds.Bottom - 4 - lineH)
                End If
            End If
            If axY.Title <> "" Then
                Dim sz As SizeF = g.MeasureString(axY.Title, f)
                If horizontal Then
                    g.DrawString(axY.Title, f, Brushes.Black, plot.Left + (plot.Width - sz.Width) / 2, bounds.Bottom - 4 - lineH)
                Else
                    DrawVertical(g, axY.Title, f, bounds.Left + 4, plot.Top + (plot.Height + sz.Width) / 2)
                End If
            End If

            ' The series: columns and bars share each category's slot unless stacked.
            Dim sideBySide As New List(Of Integer)
            For si As Integer = 0 To Series.Count - 1
                Dim t As SeriesChartType = Series(si).ChartType
                ' Every type that is not stacked, a line or a point falls here and is drawn as
                ' plain columns, for example Pie, Doughnut, Stock, Candlestick, BoxPlot, Funnel or
                ' Pyramid. The library draws each of these types in its own form.
                If Not IsStacked(t) AndAlso Not IsLine(t) AndAlso Not IsPoint(t) Then sideBySide.Add(si)
            Next
            Dim hasStacked As Boolean = Series.Any(Function(s) IsStacked(s.ChartType) AndAlso Not IsLine(s.ChartType))
            Dim groups As Integer = sideBySide.Count + If(hasStacked, 1, 0)
            Dim posBase(n - 1) As Double, negBase(n - 1) As Double
            For si As Integer = 0 To Series.Count - 1
                Dim s As Series = Series(si)
                Dim col As Color = SeriesColor(si)
                ' Area, SplineArea, Spline, Radar and Polar series are drawn as straight unfilled
                ' lines across the category slots. StackedArea points are not added to the series
                ' below them, although the value range above counts them stacked. The library
                ' fills areas, curves splines and draws radar and polar charts around a centre.
                If IsLine(s.ChartType) OrElse IsPoint(s.ChartType) Then
                    Dim pts As New List(Of PointF)
                    For i As Integer = 0 To s.Points.Count - 1
                        Dim c As Single = CSng(If(horizontal, plot.Top, plot.Left) + slot * (i + 0.5))
                        Dim vp As Single = toPix(s.Points(i).YValues(0))
                        pts.Add(If(horizontal, New PointF(vp, c), New PointF(c, vp)))
                        AddHit(New Rectangle(CInt(pts(i).X) - 4, CInt(pts(i).Y) - 4, 8, 8), s, i)
                    Next
                    If IsLine(s.ChartType) AndAlso pts.Count > 1 Then
                        Using p As New Pen(col, 2)
                            g.DrawLines(p, pts.ToArray())
                        End Using
                    End If
                    For Each p As PointF In pts
                        DrawMarker(g, If(s.MarkerStyle = MarkerStyle.None AndAlso IsPoint(s.ChartType), MarkerStyle.Circle, s.MarkerStyle), p, col)
                    Next
                Else
                    Dim gi As Integer = If(IsStacked(s.ChartType), sideBySide.Count, sideBySide.IndexOf(si))
                    Dim w As Double = slot * 0.8 / Math.Max(groups, 1)
                    Using b As New SolidBrush(col)
                        For i As Integer = 0 To s.Points.Count - 1
                            Dim v As Double = s.Points(i).YValues(0)
                            Dim v0 As Double = 0
                            ' StackedColumn100 and StackedBar100 stack the raw values here. The
                            ' library scales each category's stack so that it sums to 100 percent.
                            If IsStacked(s.ChartType) Then
                                If v >= 0 Then v0 = posBase(i) : posBase(i) += v : v = posBase(i) Else v0 = negBase(i) : negBase(i) += v : v = negBase(i)
                            End If
                            Dim a As Single = toPix(v0), z As Single = toPix(v)
                            Dim c0 As Single = CSng(If(horizontal, plot.Top, plot.Left) + slot * (i + 0.1) + w * gi)
                            Dim r As Rectangle
                            If horizontal Then
                                r = Rectangle.Round(RectangleF.FromLTRB(Math.Min(a, z), c0, Math.Max(a, z), CSng(c0 + w)))
                            Else
                                r = Rectangle.Round(RectangleF.FromLTRB(c0, Math.Min(a, z), CSng(c0 + w), Math.Max(a, z)))
                            End If
                            g.FillRectangle(b, r)
                            g.DrawRectangle(Pens.DimGray, r)
                            AddHit(r, s, i)
                        Next
                    End Using
                End If
            Next

            ' Legend.
            If legendW > 0 Then
                Dim ly As Integer = plot.Top
                For si As Integer = 0 To Series.Count - 1
                    Using b As New SolidBrush(SeriesColor(si))
                        g.FillRectangle(b, plot.Right + 12, ly + 2, 12, lineH - 4)
                    End Using
                    g.DrawString(Series(si).Name, f, Brushes.Black, plot.Right + 28, ly)
                    ly += lineH + 2
                Next
            End If
        End Sub

        Private Sub AddHit(r As Rectangle, s As Series, i As Integer)
            r.Inflate(1, 1)
            _Hits.Add(New KeyValuePair(Of Rectangle, HitTestResult)(r, New HitTestResult With {.Object = s.Points(i), .Series = s, .PointIndex = i}))
        End Sub

        Private Shared Sub DrawVertical(g As Graphics, text As String, f As Font, x As Single, y As Single)
            Dim st = g.Save()
            g.TranslateTransform(x, y)
            g.RotateTransform(-90)
            g.DrawString(text, f, Brushes.Black, 0, 0)
            g.Restore(st)
        End Sub

        Private Shared Sub DrawMarker(g As Graphics, style As MarkerStyle, p As PointF, col As Color)
            Const r As Single = 4
            Using b As New SolidBrush(col)
                Select Case style
                    Case MarkerStyle.Square : g.FillRectangle(b, p.X - r, p.Y - r, 2 * r, 2 * r)
                    Case MarkerStyle.Circle : g.FillEllipse(b, p.X - r, p.Y - r, 2 * r, 2 * r)
                    Case MarkerStyle.Diamond : g.FillPolygon(b, {New PointF(p.X, p.Y - r), New PointF(p.X + r, p.Y), New PointF(p.X, p.Y + r), New PointF(p.X - r, p.Y)})
                    Case MarkerStyle.Triangle : g.FillPolygon(b, {New PointF(p.X, p.Y - r), New PointF(p.X + r, p.Y + r), New PointF(p.X - r, p.Y + r)})
                    Case MarkerStyle.Cross
                        Using pen As New Pen(col, 2)
                            g.DrawLine(pen, p.X - r, p.Y - r, p.X + r, p.Y + r)
                            g.DrawLine(pen, p.X - r, p.Y + r, p.X + r, p.Y - r)
                        End Using
                End Select
            End Using
        End Sub

        ' 1, 2 or 5 times a power of ten, at least the raw step.
        Private Shared Function NiceStep(raw As Double) As Double
            Dim p As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            For Each m As Double In {1, 2, 5, 10}
                If m * p >= raw Then Return m * p
            Next
            Return 10 * p
        End Function

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim hit As New HitTestResult
            For Each h In _Hits
                If h.Key.Contains(e.Location) Then hit = h.Value : Exit For
            Next
            Dim args As New ToolTipEventArgs(e.X, e.Y, "", hit)
            RaiseEvent GetToolTipText(Me, args)
            If args.Text <> _TipText Then
                _TipText = args.Text
                _Tip.SetToolTip(Me, _TipText)
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _Tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
