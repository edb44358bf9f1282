Public Module Graficos
    ' Radio en pixeles de la burbuja mayor.
    Private Const RadioMaximo As Double = 30

    Public Sub Generar_Grafico(ByVal grid As ContourComponents.OLAP.ContourGrid, ByVal titulo As String, ByVal galeria As Global.ChartFX.WinForms.Gallery)
        Dim graf As Global.ChartFX.WinForms.Chart = CargarDatos(grid, titulo)
        graf.Gallery = galeria
        FrmChartFx.Show()
    End Sub

    ' Una burbuja por celda (columna = serie, fila = punto); tipo 1 radio, 2 area, 3 volumen.
    Public Sub Grafico_burbuja(ByVal grid As ContourComponents.OLAP.ContourGrid, ByVal titulo As String, ByVal tipo As Integer)
        Dim graf As Global.ChartFX.WinForms.Chart = CargarDatos(grid, titulo)
        Dim maximo As Double = 0
        For Each serie As Global.ChartFX.WinForms.SeriesData In graf.Series
            For Each valor As Double In serie.Values
                maximo = Math.Max(maximo, Escala(valor, tipo))
            Next
        Next
        For s As Integer = 0 To graf.Series.Count - 1
            For p As Integer = 0 To graf.Series(s).Values.Count - 1
                Dim radio As Double = 0
                If maximo > 0 Then radio = RadioMaximo * Escala(graf.Series(s).Values(p), tipo) / maximo
                graf.Bubbles.Add(New Global.ChartFX.WinForms.Bubble(s, p, radio))
            Next
        Next
        graf.Gallery = Global.ChartFX.WinForms.Gallery.Bubble
        FrmChartFx.Show()
    End Sub

    ' El radio crece como el valor (1), su raiz cuadrada (2) o su raiz cubica (3).
    Private Function Escala(ByVal valor As Double, ByVal tipo As Integer) As Double
        Select Case tipo
            Case 2 : Return Math.Sqrt(Math.Abs(valor))
            Case 3 : Return Math.Pow(Math.Abs(valor), 1 / 3)
            Case Else : Return Math.Abs(valor)
        End Select
    End Function

    ' Pasa la vista actual del grid al grafico de FrmChartFx: un punto por seccion vertical y una
    ' serie por seccion horizontal y dato visible. Una celda no valida vale 0. Solo las celdas: la
    ' copia de la vista deja fuera los totales generales; el grid conserva los suyos.
    Private Function CargarDatos(ByVal grid As ContourComponents.OLAP.ContourGrid, ByVal titulo As String) As Global.ChartFX.WinForms.Chart
        Dim vista = grid.View.Clone()
        vista.NoGrandTotals = True
        Dim graf As Global.ChartFX.WinForms.Chart = FrmChartFx.Chart1
        FrmChartFx.Text = titulo
        graf.Series.Clear()
        graf.PointLabels.Clear()
        graf.Bubbles.Clear()
        For j As Integer = 0 To vista.VerticalAxis.Length - 1
            graf.PointLabels.Add(Etiqueta(vista, True, j))
        Next
        For i As Integer = 0 To vista.HorizontalAxis.Length - 1
            For f As Integer = 0 To vista.VisibleFacts.Count - 1
                Dim dato = vista.VisibleFacts.Item(f)
                Dim nombre As String = dato.Caption
                If nombre = "" Then nombre = dato.Name
                If vista.HorizontalAxis.Dims.Count > 0 Then nombre = Etiqueta(vista, False, i) & " - " & nombre
                Dim serie As New Global.ChartFX.WinForms.SeriesData(nombre)
                For j As Integer = 0 To vista.VerticalAxis.Length - 1
                    Dim res = vista.Cell(i, j).GetValue(dato)
                    serie.Values.Add(If(res.IsValid, CDbl(res.Value), 0))
                Next
                graf.Series.Add(serie)
            Next
        Next
        graf.Title = titulo
        Return graf
    End Function

    ' Valores de dimension de la seccion unidos con " - "; "Total" si no tiene ninguno.
    Private Function Etiqueta(ByVal vista As ContourComponents.OLAP.ContourView, ByVal vertical As Boolean, ByVal n As Integer) As String
        Dim eje = If(vertical, vista.VerticalAxis, vista.HorizontalAxis)
        Dim punto = eje.Sections(n).Datapoint
        Dim texto As String = ""
        For k As Integer = 0 To eje.Dims.Count - 1
            Dim valor As Object = punto.GetDimValue(eje.Dims(k).Name)
            If valor IsNot Nothing Then texto &= If(texto = "", "", " - ") & valor.ToString
        Next
        Return If(texto = "", "Total", texto)
    End Function
End Module
