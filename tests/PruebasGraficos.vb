''' <summary>
''' Gráficos de la ventana de informes: FrmChartFx con las sumas del cubo abierto.
''' </summary>
Public Class PruebasGraficos

    ' Suma de las filas del cubo de ejemplo de ese "Zona - Ciudad" y producto.
    Private Shared Function Suma(ByVal Punto As String, ByVal Producto As String, ByVal Dato As String) As Double
        ' Rows are matched on the combined "Zona - Ciudad" label plus product, and the Dato column
        ' of each match is summed as Double. For example, ("Norte - Bilbao", "Mesas", "Importe")
        ' adds the Importe of every Mesas row in Bilbao, Norte. No match gives 0.
        Return Filas().Where(Function(r) CStr(r!Zona) & " - " & CStr(r!Ciudad) = Punto AndAlso CStr(r!Producto) = Producto).Sum(Function(r) CDbl(r(Dato)))
    End Function

    ''' <summary>
    ''' Reads the FrmChartFx default instance on every call, so the checks after each gallery button
    ''' hit the same form. The form must be visible and titled with the cube's file name.
    ''' </summary>
    Private Shared Function Grafico() As ChartFX.WinForms.Chart
        Dim g As FenreZo.FrmChartFx = Global.FenreZo.My.MyProject.Forms.FrmChartFx
        Assert.True(g.Visible)
        Assert.Equal("cubo.cube", g.Text)
        Return g.Chart1
    End Function

    <Fact>
    Public Sub LineasBarrasYTartasConLasSumasDelCubo()
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f As FenreZo.frmInformes = Informes()
                 f.BtnLines.PerformClick()
                 Dim c As ChartFX.WinForms.Chart = Grafico()
                 Assert.Equal(ChartFX.WinForms.Gallery.Lines, c.Gallery)
                 ' Solo las celdas: sin el punto ni las series de los totales, que el grid conserva.
                 Dim Puntos = Filas().Select(Function(r) CStr(r!Zona) & " - " & CStr(r!Ciudad)).Distinct
                 ' Both sides are sorted, so only the set of labels is compared and the point
                 ' order in the chart does not matter.
                 Assert.Equal(Puntos.OrderBy(Function(p) p), c.PointLabels.OrderBy(Function(p) p))
                 ' The grid has one vertical section per point plus the total, which the chart
                 ' leaves out.
                 Assert.Equal(Puntos.Count + 1, Rejilla().View.VerticalAxis.Length)
                 ' Each product gives two series. For example, products Mesas and Sillas give four
                 ' series: "Mesas - Unidades", "Mesas - Importe", "Sillas - Unidades" and "Sillas
                 ' - Importe".
                 Dim Series = Filas().Select(Function(r) CStr(r!Producto)).Distinct.SelectMany(Function(p) {p & " - Unidades", p & " - Importe"})
                 Assert.Equal(Series.OrderBy(Function(s) s), c.Series.Select(Function(s) s.Text).OrderBy(Function(s) s))
                 For Each s In c.Series
                     ' "Sillas - Unidades" splits into the product "Sillas" and the column
                     ' "Unidades", which Suma takes as its filter and summed column. This relies
                     ' on product names not containing " - ".
                     Dim Partes() As String = s.Text.Split({" - "}, StringSplitOptions.None)
                     For p As Integer = 0 To c.PointLabels.Count - 1
                         ' The value at index p must match the sum for the label at that same
                         ' index, so labels and values have to stay aligned.
                         Assert.Equal(Suma(c.PointLabels(p), Partes(0), Partes(1)), s.Values(p))
                     Next
                 Next
                 f.BtnBars.PerformClick()
                 Assert.Equal(ChartFX.WinForms.Gallery.Bar, Grafico().Gallery)
                 f.BtnPies.PerformClick()
                 Assert.Equal(ChartFX.WinForms.Gallery.Pie, Grafico().Gallery)
                 ' The chart form is reached through its chart and closed before the reports
                 ' window.
                 Grafico().FindForm.Close()
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub BurbujasDeRadioAreaYVolumen()
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f As FenreZo.frmInformes = Informes()
                 ' These two sums come from the sample rows only once, since every bubble mode
                 ' must keep the same proportion between them.
                 Dim v1 As Double = Suma("Norte - Bilbao", "Mesas", "Importe"), v2 As Double = Suma("Sur - Málaga", "Sillas", "Unidades")
                 ' Each button is paired with an exponent: 1 for radius, 1/2 for area and 1/3 for
                 ' volume.
                 For Each b In {New With {.Boton = f.BtnRadio, .Exp = 1.0}, New With {.Boton = f.BtnArea, .Exp = 1 / 2}, New With {.Boton = f.BtnVolume, .Exp = 1 / 3}}
                     b.Boton.PerformClick()
                     Dim c As ChartFX.WinForms.Chart = Grafico()
                     Assert.Equal(ChartFX.WinForms.Gallery.Bubble, c.Gallery)
                     ' Finds the single bubble whose Y is the point index and whose X is the
                     ' series index. Single throws if there is none or more than one.
                     Dim Radio = Function(Punto As String, Serie As String) c.Bubbles.Single(Function(u) u.Y = c.PointLabels.IndexOf(Punto) AndAlso u.X = c.Series.FindIndex(Function(s) s.Text = Serie)).Radius
                     Dim r1 As Double = Radio("Norte - Bilbao", "Mesas - Importe"), r2 As Double = Radio("Sur - Málaga", "Sillas - Unidades")
                     ' Only the ratio is compared, so any common scale cancels. If v1/v2 were 8,
                     ' the radii ratio would be 8, about 2.83 and 2 for the three modes, checked
                     ' to 6 decimals.
                     Assert.Equal(Math.Pow(v1 / v2, b.Exp), r1 / r2, 6)
                     ' There is one bubble for every pair of series and point.
                     Assert.Equal(c.Series.Count * c.PointLabels.Count, c.Bubbles.Count)
                 Next
                 Grafico().FindForm.Close()
                 f.Close()
             End Sub)
    End Sub
End Class
