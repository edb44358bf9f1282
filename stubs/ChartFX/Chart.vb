' Stand-in for the ChartFX for .NET library (ChartFX.WinForms, not served by any registry): a plain
' renderer that keeps series, point labels, title and bubbles as given and paints them with System.Drawing.
Namespace ChartFX.WinForms

    ''' <summary>
    ''' This stub has only four galleries, and the painting code draws anything other than Pie and
    ''' Bubble on axes. ChartFX's own Gallery enumeration has more chart types, such as Area and
    ''' Scatter.
    ''' </summary>
    Public Enum Gallery
        Lines
        Bar
        Pie
        Bubble
    End Enum

    ' Una serie: nombre y un valor por punto.
    Public Class SeriesData
        Public Property Text As String
        Public ReadOnly Property Values As New List(Of Double)
        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub
    End Class

    ' Una burbuja: columna X, fila Y y radio en pixeles.
    Public Class Bubble
        Public Property X As Double
        Public Property Y As Double
        Public Property Radius As Double
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal radius As Double)
            Me.X = x : Me.Y = y : Me.Radius = radius
        End Sub
    End Class

    Public Class Chart
        Inherits Control

        Private _galeria As Gallery
        Private _titulo As String = ""
        Public ReadOnly Property Series As New List(Of SeriesData)
        Public ReadOnly Property PointLabels As New List(Of String)
        Public ReadOnly Property Bubbles As New List(Of Bubble)
        Private Shared ReadOnly Colores() As Color = {Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Orange,
            Color.MediumPurple, Color.Goldenrod, Color.Teal, Color.Gray}

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            BackColor = Color.White
        End Sub

        Public Property Gallery As Gallery
            Get
                Return _galeria
            End Get
            Set(ByVal value As Gallery)
                _galeria = value
                Invalidate()
            End Set
        End Property

        Public Property Title As String
            Get
                Return _titulo
            End Get
            Set(ByVal value As String)
                _titulo = value
                Invalidate()
            End Set
        End Property

        Private Shared Function Pincel(ByVal n As Integer, Optional ByVal alfa As Integer = 255) As Brush
            Return New SolidBrush(Color.FromArgb(alfa, Colores(Math.Abs(n) Mod Colores.Length)))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Using negrita As New Font(Font, FontStyle.Bold)
                g.DrawString(_titulo, negrita, Brushes.Black, 6, 6)
            End Using
            Dim area As New Rectangle(90, 32, Width - 250, Height - 64)
            If area.Width < 20 OrElse area.Height < 20 Then Return
            ' Leyenda: puntos en la tarta, series en lo demas.
            Dim leyenda As List(Of String) = If(_galeria = Gallery.Pie, PointLabels, Series.ConvertAll(Function(s) s.Text))
            For n As Integer = 0 To leyenda.Count - 1
                g.FillRectangle(Pincel(n), area.Right + 12, area.Top + n * 16, 10, 10)
                g.DrawString(leyenda(n), Font, Brushes.Black, area.Right + 26, area.Top + n * 16 - 2)
            Next
            Select Case _galeria
                Case Gallery.Pie : PintarTartas(g, area)
                Case Gallery.Bubble : PintarBurbujas(g, area)
                Case Else : PintarEjes(g, area)
            End Select
        End Sub

        Private Sub PintarEjes(ByVal g As Graphics, ByVal area As Rectangle)
            Dim np As Integer = PointLabels.Count, mini As Double = 0, maxi As Double = 0
            For Each s As SeriesData In Series
                np = Math.Max(np, s.Values.Count)
                For Each v As Double In s.Values
                    mini = Math.Min(mini, v) : maxi = Math.Max(maxi, v)
                Next
            Next
            If np = 0 Then Return
            If maxi = mini Then maxi = mini + 1
            Dim alto = Function(v As Double) CSng(area.Bottom - (v - mini) / (maxi - mini) * area.Height)
            Dim paso As Single = CSng(area.Width / np), y0 As Single = alto(0)
            g.DrawRectangle(Pens.Gray, area)
            g.DrawLine(Pens.Gray, area.Left, y0, area.Right, y0)
            g.DrawString(maxi.ToString("G6"), Font, Brushes.Black, 2, area.Top)
            g.DrawString(mini.ToString("G6"), Font, Brushes.Black, 2, area.Bottom - 12)
            For p As Integer = 0 To PointLabels.Count - 1
                g.DrawString(PointLabels(p), Font, Brushes.Black, New RectangleF(area.Left + p * paso, area.Bottom + 2, paso, 28))
            Next
            For s As Integer = 0 To Series.Count - 1
                Dim vals As List(Of Double) = Series(s).Values
                Dim puntos(vals.Count - 1) As PointF
                For p As Integer = 0 To vals.Count - 1
                    Dim y As Single = alto(vals(p))
                    If _galeria = Gallery.Bar Then
                        Dim ancho As Single = paso * 0.8F / Series.Count
                        g.FillRectangle(Pincel(s), area.Left + p * paso + paso * 0.1F + s * ancho, Math.Min(y, y0), ancho, Math.Abs(y0 - y))
                    Else
                        puntos(p) = New PointF(area.Left + (p + 0.5F) * paso, y)
                        g.FillEllipse(Pincel(s), puntos(p).X - 3, y - 3, 6, 6)
                    End If
                Next
                If _galeria = Gallery.Lines AndAlso vals.Count > 1 Then
                    Using lapiz As New Pen(Colores(s Mod Colores.Length), 2)
                        g.DrawLines(lapiz, puntos)
                    End Using
                End If
            Next
        End Sub

        ' Una tarta por serie, un sector por punto.
        Private Sub PintarTartas(ByVal g As Graphics, ByVal area As Rectangle)
            If Series.Count = 0 Then Return
            Dim ancho As Single = CSng(area.Width / Series.Count)
            Dim d As Single = Math.Min(ancho, area.Height - 20) - 10
            For s As Integer = 0 To Series.Count - 1
                Dim vals As List(Of Double) = Series(s).Values, total As Double = 0
                For Each v As Double In vals
                    total += Math.Abs(v)
                Next
                Dim x As Single = area.Left + s * ancho + (ancho - d) / 2, angulo As Single = -90
                For p As Integer = 0 To vals.Count - 1
                    Dim barrido As Single = CSng(If(total = 0, 0, 360 * Math.Abs(vals(p)) / total))
                    If barrido > 0 Then g.FillPie(Pincel(p), x, area.Top, d, d, angulo, barrido)
                    angulo += barrido
                Next
                g.DrawEllipse(Pens.Gray, x, area.Top, d, d)
                g.DrawString(Series(s).Text, Font, Brushes.Black, New RectangleF(area.Left + s * ancho, area.Top + d + 4, ancho, 28))
            Next
        End Sub

        ' Burbujas en una rejilla de X por Y; color por columna, filas etiquetadas con PointLabels.
        Private Sub PintarBurbujas(ByVal g As Graphics, ByVal area As Rectangle)
            If Bubbles.Count = 0 Then Return
            Dim x0 As Double = Double.MaxValue, x1 As Double = Double.MinValue, y0 As Double = Double.MaxValue, y1 As Double = Double.MinValue
            For Each b As Bubble In Bubbles
                x0 = Math.Min(x0, b.X) : x1 = Math.Max(x1, b.X) : y0 = Math.Min(y0, b.Y) : y1 = Math.Max(y1, b.Y)
            Next
            Dim dx As Double = area.Width / (x1 - x0 + 1), dy As Double = area.Height / (y1 - y0 + 1)
            g.DrawRectangle(Pens.Gray, area)
            For p As Integer = 0 To PointLabels.Count - 1
                g.DrawString(PointLabels(p), Font, Brushes.Black, New RectangleF(2, CSng(area.Top + (p - y0 + 0.5) * dy - 14), area.Left - 4, 28))
            Next
            For Each b As Bubble In Bubbles
                Dim cx As Double = area.Left + (b.X - x0 + 0.5) * dx, cy As Double = area.Top + (b.Y - y0 + 0.5) * dy
                g.FillEllipse(Pincel(CInt(b.X - x0), 170), CSng(cx - b.Radius), CSng(cy - b.Radius), CSng(2 * b.Radius), CSng(2 * b.Radius))
            Next
        End Sub
    End Class
End Namespace
