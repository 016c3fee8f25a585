' Stand-in for the chart control of System.Windows.Forms.DataVisualization.Charting, whose Mono
' build throws NotImplementedException in Chart.BeginInit, ChartAreas.Add and Series.Add: only the
' members SuperGraphics.NET's configuration window (Form3) calls. The chart draws its line series
' for real on the control (linear or logarithmic axes, axis titles, labels, markers, titles), and
' HitTest finds the series under a point.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Line = 3
    End Enum

    Public Enum MarkerStyle
        None = 0
        Square = 1
        Circle = 2
        Diamond = 3
        Triangle = 4
        Star10 = 9
    End Enum

    Public Class LabelStyle
        Public Property Format As String = ""
        Public Property Font As Font = Control.DefaultFont
    End Class

    Public Class Axis
        Public Property IsLogarithmic As Boolean
        Public Property IsStartedFromZero As Boolean = True
        ''' <summary>
        ''' NaN (the default) takes the end of the range from the points.
        ''' </summary>
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Title As String = ""
        Public Property LabelStyle As New LabelStyle
        ''' <summary>
        ''' The range drawn, in scale units (log10 of the value on a logarithmic axis).
        ''' </summary>
        Friend Lo, Hi As Double

        Friend Function ScaleOf(ByVal value As Double) As Double
            Return If(IsLogarithmic, Math.Log10(value), value)
        End Function

        Friend Function Fraction(ByVal value As Double) As Double
            Return (ScaleOf(value) - Lo) / (Hi - Lo)
        End Function

        ''' <summary>
        ''' Sets the range from Minimum and Maximum, or where they are not set from the values: whole
        ''' decades on a logarithmic axis, from zero on a linear one that IsStartedFromZero.
        ''' </summary>
        Friend Sub Fit(ByVal values As IEnumerable(Of Double))
            Dim v = values.Where(Function(d) Not IsLogarithmic OrElse d > 0).Select(AddressOf ScaleOf).ToList
            Lo = If(Double.IsNaN(Minimum), If(v.Count = 0, 0, v.Min), ScaleOf(Minimum))
            Hi = If(Double.IsNaN(Maximum), If(v.Count = 0, 1, v.Max), ScaleOf(Maximum))
            If IsLogarithmic Then
                If Double.IsNaN(Minimum) Then Lo = Math.Floor(Lo)
                If Double.IsNaN(Maximum) Then Hi = Math.Ceiling(Hi)
            ElseIf IsStartedFromZero And Double.IsNaN(Minimum) Then
                Lo = Math.Min(Lo, 0)
            End If
            If Hi <= Lo Then Hi = Lo + 1
        End Sub

        ''' <summary>
        ''' The values labelled and gridded: each decade on a logarithmic axis, else five even steps.
        ''' </summary>
        Friend Function Ticks() As List(Of Double)
            Dim t As New List(Of Double)
            If IsLogarithmic Then
                For k = Math.Ceiling(Lo - 0.000001) To Math.Floor(Hi + 0.000001)
                    t.Add(10 ^ k)
                Next
            Else
                For k = 0 To 5
                    t.Add(Lo + (Hi - Lo) * k / 5)
                Next
            End If
            Return t
        End Function

        Friend Function Label(ByVal value As Double) As String
            Return value.ToString(If(LabelStyle.Format = "", "G4", LabelStyle.Format))
        End Function
    End Class

    Public Class ChartArea
        Public Property Name As String = ""
        Public Property AxisX As New Axis
        Public Property AxisY As New Axis
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()
    End Class

    Public Class Title
        Public Property Text As String = ""
    End Class

    Public Class HitTestResult
        ''' <summary>
        ''' The series under the point, or Nothing.
        ''' </summary>
        Public Property [Object] As Object
    End Class

    ''' <summary>
    ''' A list of chart elements that repaints its chart when it changes.
    ''' </summary>
    Public Class ChartElements(Of T)
        Inherits Collection(Of T)
        Friend Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            Me.Chart = chart
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits ChartElements(Of DataPoint)
        Private ReadOnly Owner As Series

        Friend Sub New(ByVal owner As Series)
            MyBase.New(Nothing)
            Me.Owner = owner
        End Sub

        Public Function AddXY(ByVal xValue As Double, ByVal yValue As Double) As Integer
            Chart = Owner.Chart
            Add(New DataPoint With {.XValue = xValue, .YValues = {yValue}})
            Return Count - 1
        End Function

        Protected Overrides Sub ClearItems()
            Chart = Owner.Chart
            MyBase.ClearItems()
        End Sub
    End Class

    Public Class Series
        Public Property Name As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property ChartArea As String = ""
        Public Property MarkerStyle As MarkerStyle
        Public ReadOnly Property Points As DataPointCollection
        Friend Chart As Chart

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartElements(Of Series)

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(chart)
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Series)
            item.Chart = Chart
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class TitleCollection
        Inherits ChartElements(Of Title)

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(chart)
        End Sub

        Public Overloads Function Add(ByVal text As String) As Title
            Dim t As New Title With {.Text = text}
            Add(t)
            Return t
        End Function
    End Class

    ''' <summary>
    ''' Draws its series in its first chart area, each as a line in its own colour with its marker.
    ''' </summary>
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As ChartElements(Of ChartArea)
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Titles As TitleCollection
        Private Shared ReadOnly Colours() As Color = {Color.RoyalBlue, Color.DarkOrange, Color.Crimson, Color.ForestGreen, Color.Purple, Color.SaddleBrown, Color.Teal, Color.Magenta}

        Public Sub New()
            ChartAreas = New ChartElements(Of ChartArea)(Me)
            Series = New SeriesCollection(Me)
            Titles = New TitleCollection(Me)
            BackColor = Color.White
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' The plot rectangle: room for the titles above and for the labels and axis titles at the
        ''' left and below. Fits the axes of the first area to the points.
        ''' </summary>
        Private Function Layout() As Rectangle
            Dim area = ChartAreas(0)
            area.AxisX.Fit(Series.SelectMany(Function(s) s.Points).Select(Function(p) p.XValue))
            area.AxisY.Fit(Series.SelectMany(Function(s) s.Points).Select(Function(p) p.YValues(0)))
            Return Rectangle.FromLTRB(80, 10 + Titles.Count * Font.Height, Width - 20, Height - 50)
        End Function

        Private Function Pixel(ByVal plot As Rectangle, ByVal x As Double, ByVal y As Double) As PointF
            Dim area = ChartAreas(0)
            Return New PointF(CSng(plot.Left + area.AxisX.Fraction(x) * plot.Width), CSng(plot.Bottom - area.AxisY.Fraction(y) * plot.Height))
        End Function

        ''' <summary>
        ''' The series' points on the control; points a logarithmic axis cannot show are left out.
        ''' </summary>
        Private Function Pixels(ByVal plot As Rectangle, ByVal points As DataPointCollection) As PointF()
            Dim area = ChartAreas(0)
            Return points.Where(Function(p) (Not area.AxisX.IsLogarithmic OrElse p.XValue > 0) AndAlso (Not area.AxisY.IsLogarithmic OrElse p.YValues(0) > 0)) _
                         .Select(Function(p) Pixel(plot, p.XValue, p.YValues(0))).ToArray
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            For i = 0 To Titles.Count - 1
                g.DrawString(Titles(i).Text, Font, Brushes.Black, (Width - g.MeasureString(Titles(i).Text, Font).Width) / 2, 5 + i * Font.Height)
            Next
            If ChartAreas.Count = 0 Then Return
            Dim area = ChartAreas(0)
            Dim plot = Layout()
            If plot.Width <= 0 Or plot.Height <= 0 Then Return
            Dim centre As New StringFormat With {.Alignment = StringAlignment.Center}
            Dim right As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            For Each v In area.AxisX.Ticks
                Dim x = Pixel(plot, v, 1).X
                g.DrawLine(Pens.LightGray, x, plot.Top, x, plot.Bottom)
                g.DrawString(area.AxisX.Label(v), area.AxisX.LabelStyle.Font, Brushes.Black, x, plot.Bottom + 4, centre)
            Next
            For Each v In area.AxisY.Ticks
                Dim y = Pixel(plot, 1, v).Y
                g.DrawLine(Pens.LightGray, plot.Left, y, plot.Right, y)
                g.DrawString(area.AxisY.Label(v), area.AxisY.LabelStyle.Font, Brushes.Black, plot.Left - 4, y, right)
            Next
            g.DrawRectangle(Pens.Black, plot)
            g.DrawString(area.AxisX.Title, Font, Brushes.Black, plot.Left + plot.Width / 2, Height - Font.Height - 8, centre)
            g.TranslateTransform(8, plot.Top + plot.Height / 2)
            g.RotateTransform(-90)
            g.DrawString(area.AxisY.Title, Font, Brushes.Black, 0, 0, centre)
            g.ResetTransform()
            g.SetClip(plot)
            For i = 0 To Series.Count - 1
                Dim pts = Pixels(plot, Series(i).Points)
                Dim colour = Colours(i Mod Colours.Length)
                Using pen As New Pen(colour, 2), brush As New SolidBrush(colour)
                    If pts.Length > 1 Then g.DrawLines(pen, pts)
                    For Each p In pts
                        DrawMarker(g, brush, Series(i).MarkerStyle, p)
                    Next
                End Using
            Next
        End Sub

        Private Shared Sub DrawMarker(ByVal g As Graphics, ByVal brush As Brush, ByVal style As MarkerStyle, ByVal p As PointF)
            Const R As Single = 4
            Select Case style
                Case MarkerStyle.Square : g.FillRectangle(brush, p.X - R, p.Y - R, 2 * R, 2 * R)
                Case MarkerStyle.Circle : g.FillEllipse(brush, p.X - R, p.Y - R, 2 * R, 2 * R)
                Case MarkerStyle.Diamond : g.FillPolygon(brush, {New PointF(p.X, p.Y - R), New PointF(p.X + R, p.Y), New PointF(p.X, p.Y + R), New PointF(p.X - R, p.Y)})
                Case MarkerStyle.Triangle : g.FillPolygon(brush, {New PointF(p.X, p.Y - R), New PointF(p.X + R, p.Y + R), New PointF(p.X - R, p.Y + R)})
                Case MarkerStyle.Star10
                    g.FillPolygon(brush, Enumerable.Range(0, 20).Select(Function(k) New PointF(CSng(p.X + If(k Mod 2 = 0, R + 1, R / 2) * Math.Sin(k * Math.PI / 10)), CSng(p.Y - If(k Mod 2 = 0, R + 1, R / 2) * Math.Cos(k * Math.PI / 10)))).ToArray)
            End Select
        End Sub

        ''' <summary>
        ''' The series whose line or point lies within 4 pixels of (x, y); the one drawn last wins.
        ''' </summary>
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
            Dim hit As New HitTestResult
            If ChartAreas.Count = 0 Then Return hit
            Dim plot = Layout()
            For Each s In Series
                Dim pts = Pixels(plot, s.Points)
                For i = 0 To pts.Length - 1
                    Dim a = pts(i), b = pts(Math.Min(i + 1, pts.Length - 1))
                    Dim dx = b.X - a.X, dy = b.Y - a.Y
                    Dim t = If(dx = 0 And dy = 0, 0, Math.Max(0, Math.Min(1, ((x - a.X) * dx + (y - a.Y) * dy) / (dx * dx + dy * dy))))
                    If Math.Sqrt((x - a.X - t * dx) ^ 2 + (y - a.Y - t * dy) ^ 2) <= 4 Then hit.Object = s
                Next
            Next
            Return hit
        End Function
    End Class

End Namespace
