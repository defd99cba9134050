' Stand-in for System.Windows.Forms.DataVisualization.Charting. Mono's assembly of that name is a
' skeleton that throws NotImplementedException, so this plain drawing takes its place. It holds
' only the members that UnitVM calls: the plot area with its grids and axis labels, each series as
' a line in its colour, the X cursor as a vertical line and the legend's texts. It is not a
' charting library.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum ChartValueType
        Int32
        [Single]
    End Enum

    Public Enum SeriesChartType
        Line
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dash
    End Enum

    Public Class Chart
        Inherits Control

        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Legends As New ChartNamedCollection(Of Legend)
        ''' <summary>
        ''' Plain strings that DrawChart never draws, unlike the library, whose Titles holds Title
        ''' objects shown on the chart.
        ''' </summary>
        Public ReadOnly Property Titles As New List(Of String)

        Public Sub New()
            ChartAreas = New ChartAreaCollection(Me)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>
        ''' There is no data source here: binding only redraws the chart.
        ''' </summary>
        Public Sub DataBind()
            Invalidate()
        End Sub

        Public Sub SaveImage(ByVal imageStream As Stream, ByVal format As ImageFormat)
            Using bmp As New Bitmap(Width, Height)
                Using g As Graphics = Graphics.FromImage(bmp)
                    DrawChart(g)
                End Using
                bmp.Save(imageStream, format)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            DrawChart(e.Graphics)
        End Sub

        Private Sub DrawChart(ByVal g As Graphics)
            g.Clear(BackColor)
            If ChartAreas.Count = 0 Then Return
            Dim area As ChartArea = ChartAreas(0)
            Dim showLegend As Boolean = Legends.Count > 0 AndAlso Legends(0).Enabled
            Dim plot As New Rectangle(60, 10, Width - If(showLegend, 160, 70), Height - 20)
            If plot.Width <= 0 OrElse plot.Height <= 0 Then Return
            Using back As New SolidBrush(area.BackColor)
                g.FillRectangle(back, plot)
            End Using
            If showLegend Then DrawLegend(g, plot.Right + 10, plot.Top)
            Dim ax As Axis = area.AxisX
            Dim ay As Axis = area.AxisY
            If ax.Maximum <= ax.Minimum OrElse ay.Maximum <= ay.Minimum Then Return
            Dim toX = Function(x As Double) CSng(plot.Left + (x - ax.Minimum) * plot.Width / (ax.Maximum - ax.Minimum))
            Dim toY = Function(y As Double) CSng(plot.Bottom - (y - ay.Minimum) * plot.Height / (ay.Maximum - ay.Minimum))

            For Each v As Double In ax.GridValues()
                Using pen As Pen = ax.MajorGrid.CreatePen()
                    g.DrawLine(pen, toX(v), plot.Top, toX(v), plot.Bottom)
                End Using
                If ax.LabelStyle.Enabled Then
                    g.DrawString(v.ToString(ax.LabelStyle.Format), Font, Brushes.Black, toX(v) - 10, plot.Bottom + 2)
                End If
            Next
            For Each v As Double In ay.GridValues()
                Using pen As Pen = ay.MajorGrid.CreatePen()
                    g.DrawLine(pen, plot.Left, toY(v), plot.Right, toY(v))
                End Using
                If ay.LabelStyle.Enabled Then
                    Dim text As String = v.ToString(ay.LabelStyle.Format)
                    Dim w As Single = g.MeasureString(text, Font).Width
                    g.DrawString(text, Font, Brushes.Black, plot.Left - w - 2, toY(v) - Font.Height / 2.0F)
                End If
            Next

            g.SetClip(plot)
            For Each s As Series In Series
                If s.Points.Count > 1 Then
                    Dim pts(s.Points.Count - 1) As PointF
                    For i As Integer = 0 To pts.Length - 1
                        pts(i) = New PointF(toX(s.Points(i).X), toY(s.Points(i).Y))
                    Next
                    Using pen As New Pen(s.Color)
                        g.DrawLines(pen, pts)
                    End Using
                End If
            Next
            Using pen As New Pen(area.CursorX.LineColor)
                Dim cx As Single = toX(area.CursorX.Position)
                g.DrawLine(pen, cx, plot.Top, cx, plot.Bottom)
            End Using
            g.ResetClip()
        End Sub

        ''' <summary>
        ''' This shows only each series' legend text in its colour, in a fixed 80-pixel box; the
        ''' library's legend also draws a colour key beside each entry and sizes itself to its
        ''' contents.
        ''' </summary>
        Private Sub DrawLegend(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer)
            Dim lineH As Integer = Font.Height + 2
            Using back As New SolidBrush(Legends(0).BackColor)
                g.FillRectangle(back, x, y, 80, lineH * Series.Count + 4)
            End Using
            For Each s As Series In Series
                Using brush As New SolidBrush(s.Color)
                    g.DrawString(s.LegendText, Font, brush, x + 2, y + 2)
                End Using
                y += lineH
            Next
        End Sub
    End Class

    Public Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    ''' <summary>
    ''' Elements are found by index, as in Collection, or by their Name.
    ''' </summary>
    Public Class ChartNamedCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                For Each element As T In Me
                    If element.Name = name Then Return element
                Next
                Throw New ArgumentException("No chart element named " & name)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Ties each chart area's cursor to the chart, so that moving the cursor redraws it.
    ''' </summary>
    Public Class ChartAreaCollection
        Inherits ChartNamedCollection(Of ChartArea)

        Private ReadOnly mChart As Chart

        Friend Sub New(ByVal chart As Chart)
            mChart = chart
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ChartArea)
            item.CursorX.Chart = mChart
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartNamedCollection(Of Series)

        Public Overloads Function Add(ByVal name As String) As Series
            Dim s As New Series With {.Name = name}
            Add(s)
            Return s
        End Function
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public Property BackColor As Color
        Public ReadOnly Property CursorX As New Cursor
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Cursor
        Friend Chart As Chart
        Public Property LineColor As Color = Color.Red
        Public Property Position As Double

        Public Sub SetCursorPosition(ByVal newPosition As Double)
            Position = newPosition
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    Public Class Axis
        ''' <summary>
        ''' Minimum and Maximum both start at 0 and are never fitted to the data, unlike the
        ''' library, where they start as NaN and the axis scales itself. Until they are set apart,
        ''' DrawChart draws no grid, series or cursor.
        ''' </summary>
        Public Property Minimum As Double
        Public Property Maximum As Double
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property LabelStyle As New LabelStyle

        ''' <summary>
        ''' The grid's values from Minimum to Maximum, one every MajorGrid.Interval; none when the
        ''' grid is off or its interval is not positive.
        ''' </summary>
        Friend Iterator Function GridValues() As IEnumerable(Of Double)
            If Not MajorGrid.Enabled OrElse MajorGrid.Interval <= 0 Then Return
            Dim steps As Integer = CInt(Math.Floor((Maximum - Minimum) / MajorGrid.Interval + 0.000001))
            For k As Integer = 0 To steps
                Yield Minimum + k * MajorGrid.Interval
            Next
        End Function
    End Class

    Public Class Grid
        Public Property Interval As Double
        Public Property LineDashStyle As ChartDashStyle
        Public Property LineColor As Color = Color.Black
        Public Property Enabled As Boolean = True

        Friend Function CreatePen() As Pen
            Dim pen As New Pen(LineColor)
            If LineDashStyle = ChartDashStyle.Dash Then pen.DashStyle = Drawing2D.DashStyle.Dash
            Return pen
        End Function
    End Class

    ''' <summary>
    ''' Stored but never drawn, unlike the library, which draws major tick marks on the axis.
    ''' </summary>
    Public Class TickMark
        Public Property Enabled As Boolean = True
        Public Property Interval As Double
    End Class

    Public Class LabelStyle
        Public Property Enabled As Boolean = True
        Public Property Format As String = ""
    End Class

    Public Class Series
        Inherits ChartNamedElement
        ''' <summary>
        ''' ChartType and both value types are stored but ignored: every series is drawn as a line.
        ''' </summary>
        Public Property ChartType As SeriesChartType
        Public Property XValueType As ChartValueType
        Public Property YValueType As ChartValueType
        Public Property Color As Color
        Public Property LegendText As String = ""
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class DataPointCollection
        Inherits List(Of PointF)

        ''' <summary>
        ''' Kept as a Single PointF, unlike the library's DataPoint with a Double XValue and a
        ''' YValues array; callers read the points back as X and Y.
        ''' </summary>
        Public Sub AddXY(ByVal xValue As Double, ByVal yValue As Double)
            Add(New PointF(CSng(xValue), CSng(yValue)))
        End Sub
    End Class

    Public Class Legend
        Inherits ChartNamedElement
        Public Property Enabled As Boolean = True
        Public Property BackColor As Color
    End Class

End Namespace
