' Stand-in for the ContourComponents OLAP library (not served by any registry): PDF export of the
' grid (with the PDFsharp package) and its print preview.
Namespace ContourComponents.OLAP
    Public Class ContourPDFReport
        Public Property Grid As ContourGrid

        Public Sub Export(file As String)
            Write(Grid, file, "")
        End Sub

        ' A4 apaisado; la tabla se reduce al ancho de la página y las cabeceras se repiten en cada página.
        Friend Shared Sub Write(grid As ContourGrid, file As String, title As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New Fuentes
            Dim k As Integer(,) = Nothing, hr, ld As Integer, t = grid.Table(k, hr, ld), nc = t.GetLength(1)
            Dim q As New List(Of Object), ws(nc - 1) As Double, lh = 12.0, i = 0, doc As New PdfSharp.Pdf.PdfDocument
            If title <> "" Then q.Add(title)
            For r = hr To t.GetLength(0) - 1
                q.Add(r)
            Next
            If grid.Footer.UseOnExport Then q.AddRange(grid.FooterLines())
            Dim fnt = Function(st As GridElementStyle) New XFont("Arial", 8, If(st.Font.Bold, XFontStyle.Bold, XFontStyle.Regular))
            Do
                Dim p = doc.AddPage(), n = 0, head = False
                p.Orientation = PdfSharp.PageOrientation.Landscape
                Dim g = XGraphics.FromPdfPage(p)
                If doc.PageCount = 1 Then
                    For r = 0 To t.GetLength(0) - 1
                        For c = 0 To nc - 1
                            Dim s = ContourGrid.Txt(t(r, c))
                            ws(c) = Math.Max(ws(c), g.MeasureString(s, fnt(grid.Sty(k(r, c), s))).Width + 8)
                        Next
                    Next
                End If
                Dim sc = Math.Min(1, (p.Width.Point - 60) / Math.Max(1, ws.Sum)), y = 30 / sc
                g.ScaleTransform(sc)
                Dim row = Sub(r As Integer)
                              Dim x = 30 / sc
                              For c = 0 To nc - 1
                                  Dim s = ContourGrid.Txt(t(r, c)), st = grid.Sty(k(r, c), s), b As New XRect(x, y, ws(c), lh)
                                  g.DrawRectangle(New XPen(XColors.LightGray, 0.5), New XSolidBrush(XColor.FromArgb(st.BackColor.ToArgb)), b)
                                  b.Inflate(-3, 0)
                                  g.DrawString(s, fnt(st), New XSolidBrush(XColor.FromArgb(st.ForeColor.ToArgb)), b, If(k(r, c) >= 5, XStringFormats.CenterRight, XStringFormats.CenterLeft))
                                  x += ws(c)
                              Next
                              y += lh
                          End Sub
                While i < q.Count AndAlso (n = 0 OrElse y + lh <= (p.Height.Point - 30) / sc)
                    If TypeOf q(i) Is String Then
                        g.DrawString(CStr(q(i)), fnt(grid.Footer), XBrushes.Black, 30 / sc, y + 9)
                        y += lh
                    Else
                        If Not head Then
                            For r = 0 To hr - 1
                                row(r)
                            Next
                            head = True
                        End If
                        row(CInt(q(i)))
                    End If
                    i += 1
                    n += 1
                End While
            Loop While i < q.Count
            doc.Save(file)
        End Sub
    End Class

    ' Fuentes para PDFsharp sin depender de las de Windows: DejaVu (Linux) o Arial (Windows).
    Friend Class Fuentes
        Implements IFontResolver

        Public Function ResolveTypeface(family As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(bold, "B", "R"))
        End Function

        Public Function GetFont(face As String) As Byte() Implements IFontResolver.GetFont
            For Each n In If(face = "B", {"DejaVuSans-Bold.ttf", "arialbd.ttf", "*.ttf"}, {"DejaVuSans.ttf", "arial.ttf", "*.ttf"})
                For Each d In {Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts"}
                    If d = "" OrElse Not IO.Directory.Exists(d) Then Continue For
                    Dim fs = IO.Directory.GetFiles(d, n, IO.SearchOption.AllDirectories)
                    If fs.Length > 0 Then Return IO.File.ReadAllBytes(fs(0))
                Next
            Next
            Return Nothing
        End Function
    End Class

    Public Class ContourPrintReport
        ' Vista previa sin impresora (Mono no deja usar PrintDocument sin una): páginas A4 a 100 ppp
        ' pintadas en imágenes, la rejilla al ancho de la página y cortada entre filas.
        Public Shared Sub Print(grid As ContourGrid, flags As PrintReportFlags)
            Dim m As New Rectangle(50, 50, 727, 1069), top = 0, z As Size, ys As List(Of Integer)
            Using b As New Bitmap(1, 1), g = Graphics.FromImage(b)
                z = grid.Render(g, True)
                ys = grid.Ys.ToList
            End Using
            Dim sc = Math.Min(1.0F, m.Width / CSng(Math.Max(1, z.Width))), ph = CInt(m.Height / sc)
            Using f As New Form With {.Text = "Vista previa", .Width = 900, .Height = 650, .StartPosition = FormStartPosition.CenterParent}, p As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
                Do
                    Dim b As New Bitmap(827, 1169), g = Graphics.FromImage(b), nt = ys.Where(Function(y) y > top AndAlso y <= top + ph).DefaultIfEmpty(top + ph).Max
                    g.Clear(Color.White)
                    g.SetClip(New Rectangle(m.Left, m.Top, m.Width, CInt((nt - top) * sc) + 1))
                    g.TranslateTransform(m.Left, m.Top)
                    g.ScaleTransform(sc, sc)
                    g.TranslateTransform(0, -top)
                    grid.Render(g, True)
                    g.Dispose()
                    p.Controls.Add(New PictureBox With {.Image = b, .SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(10)})
                    top = nt
                Loop While top < z.Height
                f.Controls.Add(p)
                f.ShowDialog()
            End Using
        End Sub
    End Class
End Namespace
