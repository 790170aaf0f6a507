' Stand-in for the Steema TeeChart chart control, a commercial library that no registry here serves.
' It holds only the members the program sets or calls. Series keep their points, and the chart
' paints them plainly: points or lines scaled to the data, with the header, axis titles and
' legend as text. No 3-D, no tools.
Namespace Steema.TeeChart

    Public Enum LegendAlignments
        Left
        Right
        Top
        Bottom
    End Enum

    Public Class ChartPen
        Public Property Color As Color
        Public Property Visible As Boolean = True
    End Class

    Public Class Gradient
        Public Property StartColor As Color
        Public Property Visible As Boolean
    End Class

    Public Class ChartBrush
        Public Property Color As Color
        Public Property Gradient As New Gradient
    End Class

    Public Class Shadow
        Public Property Visible As Boolean
    End Class

    Public Class ChartFont
        Public Property Bold As Boolean
    End Class

    ''' <summary>Text of one or more lines: the header, an axis title or the legend title.</summary>
    Public Class TextShape
        Public Property Lines As String() = {""}
        Public Property Font As New ChartFont
        Public Property Pen As New ChartPen
        Public Property Text As String
            Get
                Return String.Join(Environment.NewLine, Lines)
            End Get
            Set(value As String)
                Lines = {value}
            End Set
        End Property
    End Class

    Public Class Legend
        ''' <summary>
        ''' Alignment is only stored here: this stub always draws the legend as a row along the
        ''' bottom edge, while TeeChart places the legend on the side that Alignment names.
        ''' </summary>
        Public Property Alignment As LegendAlignments
        ''' <summary>
        ''' CheckBoxes is only stored here, while TeeChart shows a check box by each legend item
        ''' that hides or shows its series.
        ''' </summary>
        Public Property CheckBoxes As Boolean
        Public Property Shadow As New Shadow
        Public Property Title As New TextShape
    End Class

    Public Class AxisGrid
        Public Property ZPosition As Double
    End Class

    Public Class Axis
        Public Property Automatic As Boolean = True
        Public Property Grid As New AxisGrid
        Public Property Title As New TextShape
    End Class

    Public Class Axes
        Public Property Left As New Axis
        Public Property Right As New Axis
        Public Property Top As New Axis
        Public Property Bottom As New Axis
        Public Property Depth As New Axis
        Public Property DepthTop As New Axis
    End Class

    Public Class Aspect
        Public Property Chart3DPercent As Integer
        Public Property ElevationFloat As Double
        Public Property RotationFloat As Double
    End Class

    Public Class Wall
        Public Property AutoHide As Boolean
    End Class

    Public Class Walls
        Public Property Back As New Wall
        Public Property Bottom As New Wall
        Public Property Left As New Wall
        Public Property Right As New Wall
    End Class

    Public Class ChartPanel
        Public Property Brush As New ChartBrush
        Public Property Gradient As New Gradient
    End Class

    ''' <summary>The chart's series. A series added here repaints the chart when its points change.</summary>
    Public Class SeriesCollection
        Inherits List(Of Styles.Series)
        Private ReadOnly owner As TChart

        Friend Sub New(chart As TChart)
            owner = chart
        End Sub

        Public Shadows Sub Add(s As Styles.Series)
            MyBase.Add(s)
            s.Chart = owner
            owner.Invalidate()
        End Sub

        Public Shadows Sub Clear()
            MyBase.Clear()
            owner.Invalidate()
        End Sub
    End Class

    Public Class TChart
        Inherits Control
        Private Shared ReadOnly palette As Color() = {Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Purple}
        Public Property Aspect As New Aspect
        Public Property Axes As New Axes
        Public Property Header As New TextShape
        Public Property Legend As New Legend
        Public Property Panel As New ChartPanel
        Public Property Walls As New Walls
        Public ReadOnly Property Series As SeriesCollection

        Public Sub New()
            Series = New SeriesCollection(Me)
            BackColor = Color.White
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        ''' <summary>The chart that a new series is handed, as in New Styles.Line(chart.Chart).</summary>
        Public ReadOnly Property Chart As TChart
            Get
                Return Me
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim plot As New Rectangle(70, 40, Width - 140, Height - 110)
            If plot.Width < 10 OrElse plot.Height < 10 Then Return
            g.DrawString(Header.Text, Font, Brushes.Black, (Width - g.MeasureString(Header.Text, Font).Width) / 2, 10)
            g.DrawRectangle(Pens.Gray, plot)
            g.DrawString(Axes.Left.Title.Text, Font, Brushes.Black, 5, plot.Top - 18)
            g.DrawString(Axes.Right.Title.Text, Font, Brushes.Black, plot.Right - 40, plot.Top - 18)
            g.DrawString(Axes.Bottom.Title.Text, Font, Brushes.Black, plot.Left + plot.Width / 2 - 40, plot.Bottom + 20)

            ' One x range for all series; one y range for each vertical axis (0 left, 1 right).
            Dim xMin = Double.MaxValue, xMax = Double.MinValue, dates = False
            Dim yMin = {Double.MaxValue, Double.MaxValue}, yMax = {Double.MinValue, Double.MinValue}
            For Each s In Series
                Dim a = If(s.VertAxis = Styles.VerticalAxis.Right, 1, 0)
                dates = dates Or s.XValues.DateTime
                For i = 0 To s.Count - 1
                    xMin = Math.Min(xMin, s.XValues(i)) : xMax = Math.Max(xMax, s.XValues(i))
                    yMin(a) = Math.Min(yMin(a), s.YValues(i)) : yMax(a) = Math.Max(yMax(a), s.YValues(i))
                Next
            Next
            If xMin > xMax Then Return
            Dim label = Function(v As Double) If(dates, Date.FromOADate(v).ToString("HH:mm"), v.ToString("0.###"))
            g.DrawString(label(xMin), Font, Brushes.Black, CSng(plot.Left + Fraction(xMin, xMin, xMax) * plot.Width - 20), plot.Bottom + 3)
            If xMax > xMin Then g.DrawString(label(xMax), Font, Brushes.Black, CSng(plot.Left + 0.95 * plot.Width - 20), plot.Bottom + 3)
            For a = 0 To 1
                If yMin(a) > yMax(a) Then Continue For
                Dim x = If(a = 0, 5, plot.Right + 5)
                g.DrawString(yMin(a).ToString("0.###"), Font, Brushes.Black, x, CSng(plot.Bottom - Fraction(yMin(a), yMin(a), yMax(a)) * plot.Height - 7))
                If yMax(a) > yMin(a) Then g.DrawString(yMax(a).ToString("0.###"), Font, Brushes.Black, x, CSng(plot.Top + 0.05 * plot.Height - 7))
            Next

            Dim legendX = plot.Left
            For n = 0 To Series.Count - 1
                Dim s = Series(n), a = If(s.VertAxis = Styles.VerticalAxis.Right, 1, 0)
                Dim c = If(Not s.Color.IsEmpty, s.Color, If(Not s.Pointer.Brush.Color.IsEmpty, s.Pointer.Brush.Color, palette(n Mod palette.Length)))
                Dim pts(s.Count - 1) As PointF
                For i = 0 To s.Count - 1
                    pts(i).X = CSng(plot.Left + Fraction(s.XValues(i), xMin, xMax) * plot.Width)
                    pts(i).Y = CSng(plot.Bottom - Fraction(s.YValues(i), yMin(a), yMax(a)) * plot.Height)
                Next
                Using p As New Pen(c), b As New SolidBrush(c)
                    If TypeOf s Is Styles.Line Then
                        If pts.Length > 1 Then g.DrawLines(p, pts)
                    Else
                        For Each pt In pts
                            g.FillRectangle(b, pt.X - 2, pt.Y - 2, 5, 5)
                        Next
                    End If
                    g.FillRectangle(b, legendX, Height - 28, 10, 10)
                End Using
                g.DrawString(s.Title, Font, Brushes.Black, legendX + 14, Height - 31)
                legendX += 30 + CInt(g.MeasureString(s.Title, Font).Width)
            Next
        End Sub

        ''' <summary>Where v lies between lo and hi, from 0.05 to 0.95; the middle when they are equal.</summary>
        Private Shared Function Fraction(v As Double, lo As Double, hi As Double) As Double
            Return If(hi > lo, 0.05 + 0.9 * (v - lo) / (hi - lo), 0.5)
        End Function
    End Class

    ''' <summary>The chart's toolbar: it keeps the chart it is attached to and offers no tools.</summary>
    Public Class Commander
        Inherits ToolBar
        Public Property Chart As TChart
        Public Property LabelValues As Boolean
    End Class

End Namespace

Namespace Steema.TeeChart.Styles

    Public Enum ArrowHeadStyles
        None
    End Enum

    Public Enum PointerStyles
        Rectangle
    End Enum

    Public Enum ValueListOrder
        None
        Ascending
    End Enum

    Public Enum VerticalAxis
        Left
        Right
    End Enum

    Public Class ValueList
        Inherits List(Of Double)
        Public Property DataMember As String
        ''' <summary>
        ''' Order is only stored here, so points keep the order in which they were added, while
        ''' TeeChart sorts a list by its values when Order is Ascending.
        ''' </summary>
        Public Property Order As ValueListOrder
        ''' <summary>True when the values were added as dates, so the axis shows times of day.</summary>
        Public Property DateTime As Boolean
    End Class

    Public Class Pointer
        Public Property Brush As New ChartBrush
        Public Property Pen As New ChartPen
        Public Property Style As PointerStyles
        ''' <summary>
        ''' The painter here never reads Visible: Points series always get 5-pixel squares and Line
        ''' series never get markers, while TeeChart draws a line series' pointers when Visible is
        ''' set.
        ''' </summary>
        Public Property Visible As Boolean
    End Class

    Public Class Callout
        Inherits Pointer
        Public Property ArrowHead As ArrowHeadStyles
        Public Property ArrowHeadSize As Integer
        Public Property Distance As Integer
        Public Property Draw3D As Boolean
        Public Property Length As Integer
    End Class

    Public Class MarksSymbol
        Public Property Shadow As New Shadow
    End Class

    Public Class Marks
        Public Property Callout As New Callout
        Public Property Shadow As New Shadow
        Public Property Symbol As New MarksSymbol
    End Class

    Public MustInherit Class Series
        Public Property Title As String = ""
        Public Property Color As Color
        ''' <summary>
        ''' LinePen is only stored here: a Line series is always drawn, in the series colour, while
        ''' TeeChart uses the pen's colour and hides the line when the pen is not visible.
        ''' </summary>
        Public Property LinePen As New ChartPen
        Public Property Marks As New Marks
        Public Property Pointer As New Pointer
        Public Property XValues As New ValueList
        Public Property YValues As New ValueList
        Public Property VertAxis As VerticalAxis
        Friend Property Chart As TChart

        Public ReadOnly Property Count As Integer
            Get
                Return XValues.Count
            End Get
        End Property

        Public Sub Add(x As Double, y As Double)
            XValues.Add(x)
            YValues.Add(y)
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub

        Public Sub Add(x As Date, y As Double)
            XValues.DateTime = True
            Add(x.ToOADate(), y)
        End Sub

        Public Sub Clear()
            XValues.Clear()
            YValues.Clear()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    Public Class Points
        Inherits Series
    End Class

    Public Class Line
        Inherits Series

        Public Sub New()
        End Sub

        ''' <summary>A line made for a chart joins that chart's series.</summary>
        Public Sub New(chart As TChart)
            chart.Series.Add(Me)
        End Sub
    End Class

End Namespace
