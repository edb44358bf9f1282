''' <summary>
''' Exportación a Excel (con formato, sin formato, varias hojas) y correo, por el menú de informes.
''' </summary>
Public Class PruebasExportar
    ''' <summary>
    ''' SpreadsheetML namespace, used when reading the workbook saved to disk.
    ''' </summary>
    Private Const NS As String = "urn:schemas-microsoft-com:office:spreadsheet"

    Private Function Productos() As List(Of String)
        ' Product names from the full sample cube, distinct and sorted. A product missing from a
        ' year still takes its place, with zeros.
        Return Filas(Global.FenreZo.My.Resources.cubo).Select(Function(r) CStr(r("Producto"))).Distinct.OrderBy(Function(p) p).ToList
    End Function

    ' Por ciudad y "Total": Unidades e Importe de cada producto y luego del total.
    Private Function Esperado(ByVal Cubo As Byte(), Optional ByVal Año As String = Nothing) As Dictionary(Of String, Double())
        Dim fs = Filas(Cubo, Año), d As New Dictionary(Of String, Double())
        For Each c In fs.Select(Function(r) CStr(r("Ciudad"))).Distinct.Concat({"Total"})
            Dim sel = fs.Where(Function(r) c = "Total" OrElse CStr(r("Ciudad")) = c)
            ' For each city and "Total": Unidades, Importe pairs for each product in Productos
            ' order, then one pair for all products. For example, city X with product A rows of 2
            ' units and 10 of Importe starts {2, 10, ...}.
            d(c) = Productos.Concat({Nothing}).SelectMany(Function(p) {"Unidades", "Importe"}.Select(Function(h) sel.Where(Function(r) p Is Nothing OrElse CStr(r("Producto")) = p).Sum(Function(r) CDbl(r(h))))).ToArray
        Next
        Return d
    End Function

    ' Cabeceras y, por fila de ciudad (y de total si ConTotal), sus números.
    Private Sub Comprobar(ByVal Hoja As List(Of String()), ByVal Esp As Dictionary(Of String, Double()), ByVal ConTotal As Boolean)
        ' One row must carry each product name twice from column 3 on, once over Unidades and once
        ' over Importe. The Take counts of 6 and 8 below cover three products' pairs, without and
        ' with the total pair.
        Assert.Contains(Hoja, Function(f) f.Skip(2).Take(6).SequenceEqual(Productos.SelectMany(Function(p) {p, p})))
        Assert.Contains(Hoja, Function(f) f.Take(4).SequenceEqual({"Zona", "Ciudad", "Unidades", "Importe"}))
        Dim n As Integer = 0
        For Each f In Hoja.Where(Function(x) x.Length > 2)
            ' The total row has "Total" in its first column; other rows are keyed by the city in
            ' the second.
            Dim k As String = If(f(0) = "Total", f(0), f(1))
            If Esp.ContainsKey(k) AndAlso (ConTotal OrElse k <> "Total") Then
                Assert.Equal(Esp(k).Take(If(ConTotal, 8, 6)), f.Skip(2).Select(Function(v) Val(v)))
                n += 1
            End If
        Next
        ' Every city, and the total when it is checked, must match exactly once. A missing or
        ' repeated row changes the count.
        Assert.Equal(Esp.Count + If(ConTotal, 0, -1), n)
    End Sub

    ' Salida estándar (lo que muestran Excel y Outlook) mientras corre la acción.
    Private Function Capturar(ByVal Accion As Action, ByVal ParamArray Resp() As Object) As String
        Dim sw As New StringWriter, Antes As TextWriter = Console.Out
        EnUI(Sub()
                 ' Console.SetOut is process-wide, so Finally restores the previous writer even
                 ' when the action throws.
                 Console.SetOut(sw)
                 Try
                     Accion()
                 Finally
                     Console.SetOut(Antes)
                 End Try
             End Sub, Resp)
        Return sw.ToString
    End Function

    ' Hojas que mostró Excel (la última vez), por nombre.
    Private Function Hojas(ByVal Salida As String) As Dictionary(Of String, List(Of String()))
        Dim d As New Dictionary(Of String, List(Of String())), h As List(Of String()) = Nothing
        For Each l In Salida.Replace(vbCr, "").Split(CChar(vbLf))
            Dim m = Text.RegularExpressions.Regex.Match(l, "^Excel \[.*?\] (.*): \d+ rows x \d+ columns \| (.*)$")
            If m.Success Then
                h = New List(Of String())
                d(m.Groups(1).Value) = h
                h.Add(Split(m.Groups(2).Value, " | "))
            ElseIf l.StartsWith(vbTab) AndAlso h IsNot Nothing Then
                h.Add(Split(l.Substring(1), " | "))
            End If
        Next
        Return d
    End Function

    <Fact>
    Public Sub ExportarConFormatoGuardaLibroConLasSumas()
        Dim Libro As String = IO.Path.Combine(Carpeta(), "informe.xls")
        Dim Salida = Capturar(
            Sub()
                AbrirMuestra()
                Informes().BtnExportNormal.PerformClick()
                Informes().Close()
            End Sub, Libro)
        Assert.Equal({"Proceso de exportación completado."}, Mensajes)
        Assert.Contains("Excel [informe.xls]", Salida)
        ' El libro que Excel guardó sobre la ruta.
        Dim x As New Xml.XmlDocument, Hoja As New List(Of String())
        x.Load(Libro)
        For Each r As Xml.XmlElement In x.GetElementsByTagName("Row", NS)
            Dim f As New List(Of String), i As Integer = 0
            For Each c As Xml.XmlElement In r.GetElementsByTagName("Cell", NS)
                ' A cell with an Index attribute jumps to that 1-based column. The padding below
                ' keeps skipped columns as "", so cells at 1 and then Index 4 give {a, "", "", b}.
                i = If(c.HasAttribute("Index", NS), CInt(c.GetAttribute("Index", NS)), i + 1)
                Do While f.Count < i
                    f.Add("")
                Loop
                f(i - 1) = c.InnerText
            Next
            Hoja.Add(f.ToArray)
        Next
        Comprobar(Hoja, Esperado(Global.FenreZo.My.Resources.cubo), True)
    End Sub

    <Fact>
    Public Sub ExportarSinFormatoPasaCabecerasYSumasAExcel()
        Dim Salida = Capturar(
            Sub()
                AbrirMuestra()
                Informes().BtnExportWoFormat.PerformClick()
                Informes().Close()
            End Sub)
        Assert.Equal({"Proceso de exportación completado."}, Mensajes)
        ' The unformatted export is checked without its total columns.
        Comprobar(Hojas(Salida)("Sheet1"), Esperado(Global.FenreZo.My.Resources.cubo), False)
    End Sub

    <Fact>
    Public Sub ExportarAVariasHojasUnaPorAñoYRejillaSinFiltro()
        ' The program's PathTemp and Path point at a fresh folder, with a trailing separator, for
        ' this export.
        FenreZo.PathTemp = Carpeta() & IO.Path.DirectorySeparatorChar
        FenreZo.Path = FenreZo.PathTemp
        Dim Cubo = Global.FenreZo.My.Resources.cubo, Total As Double
        Dim Años = Filas(Cubo).Select(Function(r) CStr(r("Año"))).Distinct.OrderBy(Function(a) a).ToList
        Dim Salida = Capturar(
            Sub()
                AbrirMuestra()
                Informes().BtnExportPestañas.PerformClick()
                Dim v = Rejilla().View
                ' Bottom-right cell of the first visible fact. Below it must equal index 6 of the
                ' total, which is Unidades for all products.
                Total = v.Cell(v.HorizontalAxis.Length - 1, v.VerticalAxis.Length - 1).GetValue(v.VisibleFacts(0)).Value
                ' "Yes" answers the confirmation. No frmDialog may stay visible afterwards.
                Assert.False(Application.OpenForms.OfType(Of FenreZo.frmDialog).Any(Function(d) d.Visible))
                Informes().Close()
            End Sub, "Yes")
        ' One "Año" sheet holds every year, plus one sheet per year.
        Assert.StartsWith("Se creará un 'excel' con " & (Años.Count + 1) & " hojas.", Mensajes(0))
        Assert.Equal("Proceso de exportación completado.", Mensajes(1))
        Dim h = Hojas(Salida)
        Assert.Equal({"Año"}.Concat(Años), h.Keys)
        Comprobar(h("Año"), Esperado(Cubo), True)
        For Each a In Años
            Comprobar(h(a), Esperado(Cubo, a), True)
        Next
        ' La rejilla queda con todos los años.
        Assert.Equal(Esperado(Cubo)("Total")(6), Total)
    End Sub

    <Fact>
    Public Sub VariasHojasPideUnaDimensionEnFiltros()
        Dim Archivo As String = IO.Path.Combine(Carpeta(), "sinfiltro.cube")
        ' Each axis 2 entry is moved to axis 1, so the cube opens with no dimension where the
        ' multi-sheet export needs one.
        File.WriteAllText(Archivo, Text.Encoding.UTF8.GetString(Global.FenreZo.My.Resources.cubo).Replace("<Axis>2</Axis>", "<Axis>1</Axis>"))
        Dim Salida = Capturar(
            Sub()
                FenreZo.AbrirCubo(Archivo, , True)
                Informes().BtnExportPestañas.PerformClick()
                Informes().Close()
            End Sub)
        Assert.Equal("Tiene que haber una dimensión en filtros.", Mensajes(0))
        ' The export stops at the message, without starting Excel.
        Assert.DoesNotContain("Excel [", Salida)
    End Sub

    <Fact>
    Public Sub EnviarCuboAdjuntaElFicheroGuardado()
        Dim Archivo As String = IO.Path.Combine(Carpeta(), "envio.cube")
        Dim Salida = Capturar(
            Sub()
                AbrirMuestra()
                Informes().BtnEmailCube.PerformClick()
                Informes().Close()
            End Sub, Archivo)
        Assert.Contains("Outlook Display", Salida)
        Assert.Contains("Attachment: " & Archivo & " (" & New FileInfo(Archivo).Length & " bytes)", Salida)
        ' The saved cube keeps the sample's totals.
        Assert.Equal(Esperado(Global.FenreZo.My.Resources.cubo)("Total"), Esperado(File.ReadAllBytes(Archivo))("Total"))
    End Sub

    <Fact>
    Public Sub CorreoQueFallaSeAvisaConUnMensaje()
        Dim Falta As String = IO.Path.Combine(Carpeta(), "no-existe.xls")
        Dim Salida = Capturar(Sub() FenreZo.SendMail("a@b.c", "", "", "Informe", "", Falta, True))
        Assert.StartsWith("Error enviando el correo", Assert.Single(Mensajes))
        Assert.DoesNotContain("Outlook", Salida)
    End Sub
End Class
