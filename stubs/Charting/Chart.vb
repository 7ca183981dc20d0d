' Stands in for the chart control of System.Windows.Forms.DataVisualization, whose Mono build throws
' NotImplementedException as soon as a chart area is added. It is not a chart renderer: it holds
' only the members the program's forms use, and paints plainly what it holds, columns side by side
' or slices for Pie, with the value labels and the series names.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Column = 10
        Pie = 17
    End Enum

    Public Enum ChartDashStyle
        NotSet = 0
        Solid = 5
    End Enum

    Public Enum ChartValueType
        Auto = 0
        [String] = 7
    End Enum

    Public Class Chart
        Inherits Control
        Implements Global.System.ComponentModel.ISupportInitialize

        Public ReadOnly Property ChartAreas As New Collection(Of ChartArea)
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public ReadOnly Property Series As New SeriesCollection

        Public Sub New()
            BackColor = Color.White
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements Global.System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements Global.System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' The series names go down the right-hand side; the plot takes the rest.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics, plot = New Rectangle(40, 20, Math.Max(Width - 200, 10), Math.Max(Height - 120, 10))
            ' Every series name is drawn at the right whether or not Legends holds a legend and
            ' whatever each series' Legend names, unlike the real chart, which draws no legend
            ' when Legends is empty.
            For Each s In Series.Select(Function(item, index) New With {item, index})
                Dim box = New Rectangle(Width - 150, 20 + s.index * 20, 12, 12)
                g.FillRectangle(New SolidBrush(s.item.Color), box)
                g.DrawString(s.item.Name, Font, Brushes.Black, box.Right + 4, box.Top - 2)
            Next
            ' Series.ChartArea is never read: every series shares the one plot, while the real
            ' chart draws each series in the chart area it names.
            Dim pies = Series.Where(Function(s) s.ChartType = SeriesChartType.Pie).ToList
            If pies.Count > 0 Then
                Dim size = Math.Min(plot.Width \ pies.Count, plot.Height) - 40
                For Each s In pies
                    DrawPie(g, s, New Rectangle(plot.Left + pies.IndexOf(s) * (plot.Width \ pies.Count) + 20, plot.Top + 20, size, size))
                Next
            Else
                DrawColumns(g, plot)
            End If
        End Sub

        Private Sub DrawPie(g As Graphics, s As Series, area As Rectangle)
            Dim total = s.Points.Sum(Function(p) Math.Abs(p.YValues(0)))
            Dim sweeps = s.Points.Select(Function(p) If(total = 0, 0, CSng(Math.Abs(p.YValues(0)) / total * 360))).ToList
            Dim start = -90.0F
            For Each sweep In sweeps.Where(Function(angle) angle > 0)
                g.FillPie(New SolidBrush(s.Color), area, start, sweep)
                g.DrawPie(New Pen(s.BorderColor), area, start, sweep)
                start += sweep
            Next
            start = -90.0F
            For i = 0 To s.Points.Count - 1
                Dim middle = (start + sweeps(i) / 2) * Math.PI / 180
                Dim text = s.Points(i).AxisLabel & If(s.IsValueShownAsLabel, ": " & s.Points(i).YValues(0), "")
                g.DrawString(text, Font, Brushes.Black, CSng(area.Left + area.Width / 2 + Math.Cos(middle) * area.Width / 3),
                             CSng(area.Top + area.Height / 2 + Math.Sin(middle) * area.Height / 3))
                start += sweeps(i)
            Next
        End Sub

        Private Sub DrawColumns(g As Graphics, plot As Rectangle)
            Dim count = If(Series.Count = 0, 0, Series.Max(Function(s) s.Points.Count))
            If count = 0 Then Return
            Dim top = Math.Max(Series.Max(Function(s) If(s.Points.Count = 0, 0, s.Points.Max(Function(p) p.YValues(0)))), 1)
            Dim slot = plot.Width / count, bar = slot / (Series.Count + 1)
            ' No grid lines are drawn, and Interval and MajorGrid.Enabled are stored but never
            ' read, whereas the real chart draws major grid lines unless MajorGrid.Enabled is
            ' False.
            g.DrawLine(Pens.Black, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            ' Labels that would overlap are turned on end, as the real chart's label auto-fit does.
            Dim axis = If(ChartAreas.Count > 0, ChartAreas(0).AxisX, New Axis)
            Dim widest = Series.SelectMany(Function(s) s.Points).Select(Function(p) g.MeasureString(p.AxisLabel, Font).Width).DefaultIfEmpty.Max
            Dim angle = If(axis.IsLabelAutoFit AndAlso widest > slot, -90, axis.LabelStyle.Angle)
            For i = 0 To count - 1
                Dim index = i
                For Each s In Series.Where(Function(item) item.Points.Count > index)
                    Dim p = s.Points(i), height = CSng(Math.Max(p.YValues(0), 0) / top * plot.Height)
                    Dim column = New RectangleF(CSng(plot.Left + i * slot + (Series.IndexOf(s) + 0.5) * bar), plot.Bottom - height, CSng(bar), height)
                    g.FillRectangle(New SolidBrush(s.Color), column)
                    g.DrawRectangle(New Pen(s.BorderColor), column.X, column.Y, column.Width, column.Height)
                    If s.IsValueShownAsLabel Then g.DrawString(p.YValues(0).ToString, Font, Brushes.Black, column.X, column.Y - Font.Height)
                Next
                Dim state = g.Save()
                g.TranslateTransform(CSng(plot.Left + i * slot + slot / 2), plot.Bottom + 4)
                g.RotateTransform(angle)
                Dim label = Series.First(Function(s) s.Points.Count > index).Points(i).AxisLabel
                g.DrawString(label, Font, Brushes.Black, If(angle < 0, -g.MeasureString(label, Font).Width, 0), 0)
                g.Restore(state)
            Next
        End Sub
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property AxisX As New Axis
    End Class

    Public Class Axis
        Public Property Interval As Double
        Public Property IsLabelAutoFit As Boolean = True
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
    End Class

    Public Class LabelStyle
        Public Property Angle As Integer
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
    End Class

    Public Class Legend
        Public Property Name As String
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)

        Public Overloads Function Add(name As String) As Series
            Dim s = New Series(name)
            Add(s)
            Return s
        End Function
    End Class

    Public Class Series
        Public Sub New()
        End Sub

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Property Name As String
        Public Property ChartArea As String
        Public Property Legend As String
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property Color As Color = Color.SteelBlue
        Public Property BorderColor As Color = Color.Black
        Public Property BorderDashStyle As ChartDashStyle
        Public Property IsValueShownAsLabel As Boolean
        Public Property XValueType As ChartValueType
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        ''' <summary>
        ''' The x value labels the point; the y value may come as a number or as its text.
        ''' </summary>
        Public Function AddXY(xValue As Object, yValue As Object) As Integer
            Add(New DataPoint With {.AxisLabel = xValue.ToString, .YValues = {CDbl(yValue)}})
            Return Count - 1
        End Function
    End Class

    Public Class DataPoint
        Public Property AxisLabel As String
        Public Property YValues As Double()
    End Class
End Namespace
