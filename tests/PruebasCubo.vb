''' <summary>
''' El cubo en la ventana de informes: girar, plegar, ordenar, filtros, guardar y abrir cubos y
''' formatos, informes HTML, Word y PDF, y vista previa, por los botones del menú.
''' </summary>
Public Class PruebasCubo
    Private Const H As String = "Producto", Z As String = "Zona", C As String = "Ciudad", I As String = "Importe"

    ' Sumas del hecho por celda "claveH|claveV" (clave "" = total), calculadas de las filas.
    Private Function Esperado(Hecho As String, Hs() As String, Vs() As String, Optional Año As String = Nothing) As Dictionary(Of String, Double)
        Dim d As New Dictionary(Of String, Double)
        For Each r In Filas(, Año)
            For Each a In {String.Join("/", Hs.Select(Function(n) CStr(r(n)))), ""}
                For Each b In {String.Join("/", Vs.Select(Function(n) CStr(r(n)))), ""}
                    ' Each row adds its fact to four cells: its own pair, its row against the
                    ' total, its column against the total, and the grand total. For example, a row
                    ' with Producto A, Zona N, Ciudad X and Importe 5 adds 5 to "A|N/X", "A|",
                    ' "|N/X" and "|".
                    d(a & "|" & b) = If(d.ContainsKey(a & "|" & b), d(a & "|" & b), 0) + Val(r(Hecho))
                Next
            Next
        Next
        Return d
    End Function

    Private Function Clave(s As ContourComponents.OLAP.AxisSection) As String
        Dim p = s.Datapoint
        ' Empty dimension values are dropped, so a total section gives "" and a city section gives
        ' "Zona/Ciudad". These are the same keys Esperado builds.
        Return String.Join("/", Enumerable.Range(0, p.Cardinality).Select(Function(n) CStr(p.GetDimValue(n))).Where(Function(x) x <> ""))
    End Function

    ' Lo que muestra la rejilla de la pestaña seleccionada, con las mismas claves.
    Private Function Mapa(Hecho As String) As Dictionary(Of String, Double)
        Dim v = Rejilla().View, d As New Dictionary(Of String, Double)
        For x = 0 To v.HorizontalAxis.Length - 1
            For y = 0 To v.VerticalAxis.Length - 1
                Dim c = v.Cell(x, y).GetValue(v.VisibleFacts(Hecho))
                ' Cells with no valid value are left out, so the dictionary holds only what the
                ' grid shows and can be compared whole with Esperado.
                If c.IsValid Then d(Clave(v.HorizontalAxis.Sections(x)) & "|" & Clave(v.VerticalAxis.Sections(y))) = c.Value
            Next
        Next
        Return d
    End Function

    Private Function Eje(Vertical As Boolean) As List(Of String)
        Dim v = Rejilla().View
        ' The keys come back in display order. The sorting test relies on the total section being
        ' last.
        Return If(Vertical, v.VerticalAxis, v.HorizontalAxis).Sections.Select(AddressOf Clave).ToList
    End Function

    ' Alto de la rejilla pintada.
    Private Function Alto() As Integer
        Dim g = Rejilla()
        ' The bitmap is only painted into and then discarded; painting first makes the height read
        ' below belong to the painted grid.
        Using b As New Bitmap(g.Width, g.Height)
            g.DrawToBitmap(b, g.ClientRectangle)
        End Using
        Return g.AutoScrollMinSize.Height
    End Function

    <Fact>
    Public Sub GirarPlegarDesplegar()
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f = Informes()
                 ' Rotating swaps the axes, collapsing folds the inner Ciudad level, and expanding
                 ' restores it. Each step is checked against sums rebuilt from the rows.
                 Assert.Equal(Esperado(I, {H}, {Z, C}), Mapa(I))
                 f.BtnRotate.PerformClick()
                 Assert.Equal(Esperado(I, {Z, C}, {H}), Mapa(I))
                 f.BtnCollapse.PerformClick()
                 Assert.Equal(Esperado(I, {Z}, {H}), Mapa(I))
                 f.BtnExpand.PerformClick()
                 Assert.Equal(Esperado(I, {Z, C}, {H}), Mapa(I))
                 f.BtnRotate.PerformClick()
                 Assert.Equal(Esperado(I, {H}, {Z, C}), Mapa(I))
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub OrdenarPorColumnaYFilaYQuitarOrden()
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f = Informes(), e = Esperado(I, {H}, {Z, C})
                 Dim Prods = Eje(False), Ciuds = Eje(True)
                 ' Col 1: Importe del primer producto; Row 0: la primera ciudad.
                 Rejilla().CurrentCell = New ContourComponents.OLAP.GridCell With {.Col = 1, .Row = 0}
                 ' Sorting down by column 1 orders the vertical sections by the first product's
                 ' Importe, highest first. The total stays last.
                 f.BtnOrdenarAbajo.PerformClick()
                 ' For example, cities with 3, 7 and 5 for the first product give 7, 5, 3 and then
                 ' "".
                 Dim Porcol = Ciuds.Take(Ciuds.Count - 1).OrderByDescending(Function(k) e(Prods(0) & "|" & k)).Concat({""}).ToList
                 Assert.Equal(Porcol, Eje(True))
                 ' This makes sure the sample was not already in that order, so the sort is really
                 ' shown to happen.
                 Assert.NotEqual(Ciuds, Porcol)
                 Rejilla().CurrentCell = New ContourComponents.OLAP.GridCell With {.Col = 1, .Row = 0}
                 f.BtnOrdenDer.PerformClick()
                 ' Row 0 now holds Porcol(0), so the products are ranked by their value in the
                 ' city that came first after the column sort.
                 Dim Porfila = Prods.Take(Prods.Count - 1).OrderByDescending(Function(k) e(k & "|" & Porcol(0))).Concat({""}).ToList
                 Assert.Equal(Porfila, Eje(False))
                 Assert.NotEqual(Prods, Porfila)
                 f.BtnQuitarOrden.PerformClick()
                 ' Removing the order restores both original axis orders, and the values
                 ' themselves are unchanged.
                 Assert.Equal(Ciuds, Eje(True))
                 Assert.Equal(Prods, Eje(False))
                 Assert.Equal(e, Mapa(I))
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub GuardarYAbrirCubo()
        Dim Ruta = IO.Path.Combine(Carpeta(), "girado.cube")
        ' Ruta answers the save dialog first and then the open dialog.
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f = Informes()
                 f.BtnRotate.PerformClick()
                 f.BtnSave.PerformClick()
                 f.BtnAbrir.PerformClick()
                 ' Opening the cube adds a tab captioned with the file name. Both facts keep the
                 ' rotated layout.
                 Assert.Equal("girado.cube", f.FatTabCnt.SelectedItem.Caption)
                 Assert.Equal(Esperado(I, {Z, C}, {H}), Mapa(I))
                 Assert.Equal(Esperado("Unidades", {Z, C}, {H}), Mapa("Unidades"))
                 f.Close()
             End Sub, Ruta, Ruta)
    End Sub

    <Fact>
    Public Sub CuboFiltradoPieJustificarYQuitarFiltros()
        Dim Ruta = IO.Path.Combine(Carpeta(), "filtrado.cube")
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f = Informes(), v = Rejilla().View
                 ' The Año filter is set on 2010 and applied before saving; the reopened cube must
                 ' show exactly the sums of the 2011 rows.
                 v.Slice.DimensionsFilter.FilterValue(v.Dims("Año").CubeDim, "2010", True)
                 v.Slice.DimensionsFilter.Apply()
                 f.BtnSave.PerformClick()
                 f.BtnAbrir.PerformClick()
                 Assert.Equal(Esperado(I, {H}, {Z, C}, "2011"), Mapa(I))
                 Dim Sin = Alto()
                 f.BtnFooter.PerformClick()
                 Dim ConPie = Alto()
                 ' The footer lists the active filter, so it must add more than 10 pixels of
                 ' height.
                 Assert.True(ConPie > Sin + 10, "el pie muestra el filtro")
                 f.BtnJustificar.PerformClick()
                 ' Each press of BtnJustificar toggles WordWrap.
                 Assert.True(Rejilla().WordWrap)
                 f.BtnJustificar.PerformClick()
                 Assert.False(Rejilla().WordWrap)
                 ' Clearing the filters brings back the full sums and empties the footer.
                 f.BtnFilters.PerformClick()
                 Assert.Equal(Esperado(I, {H}, {Z, C}), Mapa(I))
                 Assert.True(Alto() < ConPie - 10, "sin filtros el pie queda vacío")
                 f.Close()
             End Sub, Ruta, Ruta)
    End Sub

    <Fact>
    Public Sub GuardarYCargarFormato()
        ' Roto is an empty file. It answers the second open-format dialog as a format that cannot
        ' be loaded.
        Dim Ruta = IO.Path.Combine(Carpeta(), "girado.cmtd"), Roto = IO.Path.Combine(Carpeta(), "roto.cmtd")
        File.WriteAllText(Roto, "")
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f = Informes(), Antes = Rejilla()
                 f.BtnRotate.PerformClick()
                 f.BtnGuardarFormato.PerformClick()
                 f.BtnRotate.PerformClick()
                 Assert.Equal(Esperado(I, {H}, {Z, C}), Mapa(I))
                 f.BtnAbrirFormato.PerformClick()
                 ' Loading a format replaces the grid object instead of changing the old one.
                 Assert.NotSame(Antes, Rejilla())
                 Assert.Equal(Esperado(I, {Z, C}, {H}), Mapa(I))
                 ' The saved format holds the layout without the cube's row data.
                 Assert.DoesNotContain("<Row>", File.ReadAllText(Ruta))
                 ' Un formato que no encaja deja la rejilla de antes en su pestaña.
                 Dim Cargada = Rejilla()
                 f.BtnAbrirFormato.PerformClick()
                 ' The error box gets no answer left in the queue, so it is accepted. Its text is
                 ' the only message shown.
                 Assert.StartsWith("Error Number", Assert.Single(Mensajes))
                 Assert.Same(Cargada, Rejilla())
                 f.Close()
             End Sub, Ruta, Ruta, Roto)
    End Sub

    <Fact>
    Public Sub InformesHtmlWordPdf()
        ' Each path answers a save dialog, and each "OK" answers the completion message that
        ' follows it.
        Dim d = Carpeta(), Html = IO.Path.Combine(d, "a.html"), Doc = IO.Path.Combine(d, "a.doc"), Pdf = IO.Path.Combine(d, "a.pdf")
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f = Informes()
                 f.BtnHtml.PerformClick()
                 f.BtnWord.PerformClick()
                 f.Btnpdf.PerformClick()
                 ' Sin respuesta el diálogo de guardar se cancela: no hay aviso de exportación completada.
                 f.BtnHtml.PerformClick()
                 ' Exactly three messages shows that the cancelled fourth export gave no notice.
                 Assert.Equal(Enumerable.Repeat("Proceso de exportación completado.", 3), Mensajes)
                 f.Close()
             End Sub, Html, "OK", Doc, "OK", Pdf, "OK")
        Dim en = Globalization.CultureInfo.GetCultureInfo("en-US")
        For Each a In {Html, Doc}
            Dim t = File.ReadAllText(a)
            For Each x In Esperado(I, {H}, {Z, C}).Values.Concat(Esperado("Unidades", {H}, {Z, C}).Values)
                ' Every expected sum of both facts, totals included, must appear as cell text in
                ' US format. For example, 1234.5 appears as ">1,234.5<".
                Assert.Contains(">" & x.ToString("#,##0.##", en) & "<", t)
            Next
        Next
        Dim p = File.ReadAllText(Pdf, Text.Encoding.ASCII)
        Assert.StartsWith("%PDF", p)
        ' The check needs a page object, not just the /Pages tree, so the PDF has at least one
        ' page.
        Assert.Matches("/Type\s*/Page[^s]", p)
    End Sub

    <Fact>
    Public Sub VistaPreviaSinImpresora()
        ' This list is filled by the Action(Of Form) answer given to the print preview. The images
        ' are copied before the preview closes.
        Dim Paginas As New List(Of Bitmap)
        EnUI(Sub()
                 AbrirMuestra()
                 Dim f = Informes(), g = Rejilla()
                 ' Colores del título (solo visible al imprimir) y de los títulos de dimensión.
                 Dim Faltan As New HashSet(Of Integer) From {g.TitleSettings.BackColor.ToArgb, g.DimTitleStyle.BackColor.ToArgb}
                 f.BtnPrint.PerformClick()
                 Assert.NotEmpty(Paginas)
                 ' Every second pixel in each direction is sampled. Each colour found is removed,
                 ' so an empty set means both colours appear on the first page.
                 For y = 0 To Paginas(0).Height - 1 Step 2
                     For x = 0 To Paginas(0).Width - 1 Step 2
                         Faltan.Remove(Paginas(0).GetPixel(x, y).ToArgb)
                     Next
                 Next
                 Assert.Empty(Faltan)
                 ' The title shows up in the print but stays hidden on screen afterwards.
                 Assert.False(g.TitleSettings.Visible)
                 f.Close()
             End Sub, New Action(Of Form)(Sub(v)
                                              Paginas.AddRange(Controles(Of PictureBox)(v).Select(Function(p) New Bitmap(p.Image)))
                                              v.Close()
                                          End Sub))
    End Sub
End Class
