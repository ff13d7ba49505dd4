' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's throws NotImplementedException in Chart.BeginInit and in every ChartAreas/Legends/Series/Titles.Add): the called types and members only, drawn plainly.
Imports System.Collections.ObjectModel
Imports System.Drawing

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Bar = 7
        Pie = 17
    End Enum

    Public Enum MarkerStyle
        None = 0
    End Enum

    Public Enum ChartDashStyle
        NotSet = 0
    End Enum

    Public Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
    End Class

    Public Class Legend
        Inherits ChartNamedElement
    End Class

    Public Class Title
        Inherits ChartNamedElement
        Public Property Text As String = ""
        Public Property Font As Font
    End Class

    Public Class DataPoint
        Public Property YValues As Double() = {0}
        Public Property XValue As Double
        Public Property Label As String = ""
        Public Property LabelToolTip As String = ""
        Public Property LabelFormat As String = ""
        Public Property LegendText As String = ""
        Public Property LegendToolTip As String = ""
        Public Property ToolTip As String = ""
        Public Property BorderColor As Color
        Public Property BorderWidth As Integer
        Public Property MarkerBorderWidth As Integer
        Public Property MarkerSize As Integer
        Public Property MarkerStyle As MarkerStyle

        Public Sub New()
        End Sub

        Public Sub New(ByVal xValue As Double, ByVal yValue As Double)
            Me.XValue = xValue
            YValues = {yValue}
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        Public Overloads Function Add(ParamArray y As Double()) As DataPoint
            Dim oPunto As New DataPoint With {.YValues = y}
            Add(oPunto)
            Return oPunto
        End Function
    End Class

    Public Class Series
        Inherits ChartNamedElement
        Public ReadOnly Property Points As New DataPointCollection
        Public Property ChartType As SeriesChartType
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property LegendText As String = ""
        Public Property ToolTip As String = ""
        Public Property IsXValueIndexed As Boolean
        Public Property IsValueShownAsLabel As Boolean
        Public Property LabelBorderWidth As Integer
        Public Property ShadowOffset As Integer
        Public Property BorderDashStyle As ChartDashStyle
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)

        ''' <summary>
        ''' No check for a repeated name here; the real SeriesCollection throws an ArgumentException
        ''' when a series of that name already exists.
        ''' </summary>
        Public Overloads Function Add(ByVal name As String) As Series
            Dim oSerie As New Series With {.Name = name}
            Add(oSerie)
            Return oSerie
        End Function
    End Class

    Public Class Chart
        Inherits Control
        Implements Global.System.ComponentModel.ISupportInitialize

        Public ReadOnly Property ChartAreas As New Collection(Of ChartArea)
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Titles As New Collection(Of Title)

        Public Sub New()
            BackColor = Color.White
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements Global.System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements Global.System.ComponentModel.ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>
        ''' Does nothing in this stub; the real Chart resets automatically computed values, such as
        ''' axis minimum, maximum and interval, so they are recalculated.
        ''' </summary>
        Public Sub ResetAutoValues()
        End Sub

        ' Bars: one row per series, its first point's value and label. Pie: one slice per point, its legend text beside it.
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' Unlike the real Chart, no axes, grid lines or legend boxes are drawn, and a series'
            ' ChartArea and Legend names are ignored.
            Dim g As Graphics = e.Graphics
            Dim y As Single = 4
            For Each oTitulo As Title In Titles
                g.DrawString(oTitulo.Text, If(oTitulo.Font, Font), Brushes.Black, 4, y)
                y += 18
            Next
            Dim aColores As Color() = {Color.SteelBlue, Color.Orange, Color.SeaGreen, Color.IndianRed, Color.MediumPurple, Color.Goldenrod, Color.Teal, Color.Gray, Color.Olive, Color.Sienna}
            Dim aBarras = Series.Where(Function(s) s.ChartType <> SeriesChartType.Pie AndAlso s.Points.Count > 0).ToList()
            Dim nMax As Double = Math.Max(1, aBarras.Select(Function(s) s.Points(0).YValues(0)).DefaultIfEmpty(0).Max())
            For i As Integer = 0 To aBarras.Count - 1
                Dim v As Double = aBarras(i).Points(0).YValues(0)
                Dim nAncho As Single = CSng(Math.Max(0, v) / nMax * (Width - 180))
                g.FillRectangle(New SolidBrush(aColores(i Mod aColores.Length)), 120, y, nAncho, 16)
                g.DrawString(aBarras(i).LegendText, Font, Brushes.Black, 4, y)
                g.DrawString(If(aBarras(i).Points(0).Label <> "", aBarras(i).Points(0).Label, v.ToString("N0")), Font, Brushes.Black, 124 + nAncho, y)
                y += 22
            Next
            For Each oSerie As Series In Series.Where(Function(s) s.ChartType = SeriesChartType.Pie)
                Dim nTotal As Double = oSerie.Points.Sum(Function(p) Math.Max(0, p.YValues(0)))
                Dim nLado As Single = Math.Max(10, Math.Min(Height - y - 8, Width / 2 - 8))
                Dim nInicio As Single = 0
                For i As Integer = 0 To oSerie.Points.Count - 1
                    Dim oPunto As DataPoint = oSerie.Points(i)
                    Dim nAngulo As Single = If(nTotal > 0, CSng(Math.Max(0, oPunto.YValues(0)) / nTotal * 360), 0)
                    Dim oBrocha As New SolidBrush(aColores(i Mod aColores.Length))
                    g.FillPie(oBrocha, 4, y, nLado, nLado, nInicio, nAngulo)
                    g.FillRectangle(oBrocha, nLado + 12, y + i * 16 + 3, 10, 10)
                    g.DrawString(oPunto.LegendText, Font, Brushes.Black, nLado + 26, y + i * 16)
                    nInicio += nAngulo
                Next
            Next
            MyBase.OnPaint(e)
        End Sub
    End Class

End Namespace
