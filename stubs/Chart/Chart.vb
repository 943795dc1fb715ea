' Stand-in for the framework's Chart control (System.Windows.Forms.DataVisualization), whose Mono
' build throws NotImplementedException as soon as a ChartArea is added. Only the members that
' cyveRia uses: it draws each series as a line, and the Y axis scales itself to the points.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum ChartDashStyle
        NotSet
        Dot
    End Enum

    Public Enum SeriesChartType
        Line
    End Enum

    Public Enum MarkerStyle
        None
        Diamond
    End Enum

    Public Enum ChartValueType
        Auto
        DateTime
    End Enum

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public Property BorderlineWidth As Integer
        Public ReadOnly Property ChartAreas As New ChartAreaCollection(Me)
        Public ReadOnly Property Series As New List(Of Series)

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Only a gray frame and a blue line per series are drawn, all on the first ChartArea's Y
        ''' axis; the framework's Chart draws each series by its ChartType in its own ChartArea,
        ''' with grids and labels.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If ChartAreas.Count = 0 Then Return
            Dim area As Rectangle = ClientRectangle
            area.Inflate(-10, -10)
            Dim axis As Axis = ChartAreas(0).AxisY
            Dim span As Double = Math.Max(axis.Maximum - axis.Minimum, 1)
            e.Graphics.DrawRectangle(Pens.Gray, area)
            For Each s As Series In Series
                If s.Points.Count < 2 Then Continue For
                Dim corners(s.Points.Count - 1) As PointF
                For i As Integer = 0 To s.Points.Count - 1
                    Dim fraction As Double = (s.Points(i).YValues(0) - axis.Minimum) / span
                    ' Points are spaced by their index, not by XValue, unlike in the framework's
                    ' Chart.
                    corners(i) = New PointF(CSng(area.Left + area.Width * i / (s.Points.Count - 1)), CSng(area.Bottom - area.Height * fraction))
                Next
                e.Graphics.DrawLines(New Pen(Color.Blue, Math.Max(s.BorderWidth, 1)), corners)
            Next
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits List(Of ChartArea)

        Private ReadOnly chart As Chart

        Friend Sub New(ByVal chart As Chart)
            Me.chart = chart
        End Sub

        Public Shadows Sub Add(ByVal area As ChartArea)
            area.AxisY.Chart = chart
            MyBase.Add(area)
        End Sub
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public Property BackColor As Color
        Public Property BorderWidth As Integer
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Axis
        Public Property LabelAutoFitMaxFontSize As Integer
        ''' <summary>
        ''' Minimum starts at 0 and Maximum can't be set; the framework's Axis lets both be set and
        ''' scales them automatically while they are unset.
        ''' </summary>
        Public Property Minimum As Double = 0
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New Grid
        Public ReadOnly Property MinorTickMark As New Grid

        Friend Chart As Chart

        ''' <summary>
        ''' The top of the Y scale: the largest point rounded up to 1, 2 or 5 times a power of ten.
        ''' </summary>
        Public ReadOnly Property Maximum As Double
            Get
                Dim largest As Double = 1
                If Chart IsNot Nothing Then
                    For Each s As Series In Chart.Series
                        For Each p As DataPoint In s.Points
                            largest = Math.Max(largest, p.YValues(0))
                        Next
                    Next
                End If
                Dim power As Double = Math.Pow(10, Math.Floor(Math.Log10(largest)))
                For Each factor As Double In {1, 2, 5}
                    If factor * power >= largest Then Return factor * power
                Next
                Return 10 * power
            End Get
        End Property
    End Class

    Public Class LabelStyle
        Public Property Enabled As Boolean = True
        Public Property Format As String
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property LineDashStyle As ChartDashStyle
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property ChartType As SeriesChartType
        Public Property MarkerSize As Integer
        Public Property MarkerStyle As MarkerStyle
        Public Property XValueType As ChartValueType
        Public Property BorderWidth As Integer = 1
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class DataPoint
        Public Property XValue As Object
        Public Property YValues As Double()
    End Class

    Public Class DataPointCollection
        Inherits List(Of DataPoint)

        Public Sub AddXY(ByVal xValue As Object, ByVal yValue As Double)
            Add(New DataPoint With {.XValue = xValue, .YValues = {yValue}})
        End Sub
    End Class

End Namespace
