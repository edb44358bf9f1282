' Stand-in for the ContourComponents OLAP library (not served by any registry): the grid control
' that paints a view with its styles, and its export to HTML and Excel 2003 XML.
Namespace ContourComponents.OLAP
    Public Class GridElementStyle
        Public Property BackColor As Color = Color.White
        Public Property ForeColor As Color = Color.Black
        Public Property Font As Font = New Font("Arial", 8.25!)

        Public Sub New()
        End Sub

        Friend Sub New(b As Color, f As Color, Optional bold As Boolean = False)
            BackColor = b
            ForeColor = f
            If bold Then Font = New Font("Arial", 9.0!, FontStyle.Bold)
        End Sub
    End Class

    Public Class FooterSettings
        Inherits GridElementStyle
        Friend G As Control
        Private _v As Boolean
        Public Property UseOnExport As Boolean
        Public Property UseParentColor As Boolean

        Public Property Visible As Boolean
            Get
                Return _v
            End Get
            Set(value As Boolean)
                _v = value
                If G IsNot Nothing Then G.Invalidate()
            End Set
        End Property
    End Class

    Public Class TitleSettings
        Inherits GridElementStyle
        Public Property Visible As Boolean
        Public Property Alignment As HorizontalAlignment = HorizontalAlignment.Center
    End Class

    Public Class FactsHeadingStyle
        Inherits GridElementStyle
        Public Property AlwaysVisible As Boolean
    End Class

    Public Class GridCell
        Public Property Col As Integer
        Public Property Row As Integer
    End Class

    Public Class ContourGrid
        Inherits ScrollableControl
        Public ReadOnly Property View As ContourView
        Public Property CurrentCell As New GridCell
        Public ReadOnly Property Footer As New FooterSettings
        Public ReadOnly Property Header As New FooterSettings
        Public ReadOnly Property TitleSettings As New TitleSettings
        Public ReadOnly Property FactsHeading As New FactsHeadingStyle
        Public ReadOnly Property DimTitleStyle As New GridElementStyle(Color.SteelBlue, Color.White, True)
        Public ReadOnly Property DimValueStyle As New GridElementStyle(Color.AliceBlue, Color.Navy)
        Public ReadOnly Property DimTotalValueStyle As New GridElementStyle(Color.Lavender, Color.Navy)
        Public ReadOnly Property DimGrandTotalValueStyle As New GridElementStyle(Color.Lavender, Color.Navy, True)
        Public ReadOnly Property DimTitleFilteredStyle As New GridElementStyle(Color.SteelBlue, Color.Yellow, True)
        Public ReadOnly Property DimTitleInactiveStyle As New GridElementStyle(Color.SteelBlue, Color.White, True)
        Public ReadOnly Property DimTitleDraggingStyle As New GridElementStyle(Color.SteelBlue, Color.White, True)
        Public ReadOnly Property DimTitleFilteredFactStyle As New GridElementStyle(Color.SteelBlue, Color.Yellow, True)
        Public ReadOnly Property DimFilter As New GridElementStyle(Color.LightGoldenrodYellow, Color.Black)
        Public ReadOnly Property FactsList As New GridElementStyle(Color.DarkGreen, Color.White, True)
        Public Property DataGridColor As Color = Color.LightGray
        Public Property DimLevelGradientStep As Integer = 30
        Public Property FocusRectColor As Color = Color.Black
        Public Property OutsideBarBackColor As Color = Color.White
        Public Property UnusedDataAreaColor As Color = Color.White
        Public Property FlatStyle As FlatStyle = FlatStyle.Standard
        Public Property BorderStyle As BorderStyle
        Private _ww As Boolean
        Private _dlg As Color = Color.Empty
        Friend Ys As New List(Of Integer)
        Private Xs, Rs As Integer(), HR, Lead As Integer

        Friend Sub New(v As ContourView)
            View = v
            Footer.G = Me
            DoubleBuffered = True
            ResizeRedraw = True
            AutoScroll = True
        End Sub

        ' El tema la da junto con los estilos: la rejilla se repinta con los nuevos colores.
        Public Property DimLevelGradient As Color
            Get
                Return _dlg
            End Get
            Set(value As Color)
                _dlg = value
                Invalidate()
            End Set
        End Property

        Public Property WordWrap As Boolean
            Get
                Return _ww
            End Get
            Set(value As Boolean)
                _ww = value
                Invalidate()
            End Set
        End Property

        Public Sub SortByFact(axis As DimAxis, col As Integer, row As Integer)
            View.SortByFact(axis, col, row)
        End Sub

        Friend Shared Function Txt(o As Object) As String
            If TypeOf o Is Double Then Return CDbl(o).ToString("#,##0.##")
            Return CStr(o) & ""
        End Function

        Friend Shared Function Cap(f As ViewFact) As String
            Return If(f.Caption = "", f.Name, f.Caption)
        End Function

        Friend Function TitleText() As String
            Return If(Text <> "", Text, View.Cube.Name)
        End Function

        ' Filtros activos: "Dim: v1, v2" con los valores visibles.
        Friend Function FooterLines() As List(Of String)
            Dim f = View.Slice.DimensionsFilter
            Return View.Cube.CubeDims.Where(Function(d) f.IsFiltered(d.Name)).Select(Function(d) d.Name & ": " & String.Join(", ", d.Values.Where(Function(x) Not f.Hidden(d.Name).Contains(x)))).ToList
        End Function

        ' Tipos de celda: 0 esquina, 1 título de dimensión, -1 - nivel valor, 3 total general, 4 hecho, 5 dato, 6 dato total.
        Friend Function Sty(k As Integer, s As String) As GridElementStyle
            Select Case k
                Case 1 : Return If(View.Slice.DimensionsFilter.IsFiltered(s), DimTitleFilteredStyle, DimTitleStyle)
                Case Is < 0
                    ' Valor de dimensión: DimLevelGradient, si se ha dado, más claro en cada nivel.
                    If DimLevelGradient.IsEmpty Then Return DimValueStyle
                    Dim n = (-1 - k) * DimLevelGradientStep, g = DimLevelGradient
                    Return New GridElementStyle(Color.FromArgb(Math.Min(255, g.R + n), Math.Min(255, g.G + n), Math.Min(255, g.B + n)), DimValueStyle.ForeColor) With {.Font = DimValueStyle.Font}
                Case 3 : Return DimGrandTotalValueStyle
                Case 4 : Return FactsHeading
                Case 6 : Return DimTotalValueStyle
            End Select
            Return New GridElementStyle(If(k = 0, OutsideBarBackColor, BackColor), ForeColor) With {.Font = Font}
        End Function

        ' Tabla: hr filas de cabecera (valores horizontales y hechos), luego una fila por sección vertical.
        Friend Function Table(ByRef k As Integer(,), ByRef hr As Integer, ByRef lead As Integer) As Object(,)
            Dim v = View, h = v.HorizontalAxis, w = v.VerticalAxis, fs = v.VisibleFacts, nf = fs.Count
            lead = Math.Max(w.Width, 1)
            hr = h.Width + 1
            Dim t(hr + w.Length - 1, lead + h.Length * nf - 1) As Object
            k = New Integer(hr + w.Length - 1, lead + h.Length * nf - 1) {}
            For i = 0 To h.Width - 1
                t(i, lead - 1) = h.Dims(i).Name
                k(i, lead - 1) = 1
            Next
            For i = 0 To w.Width - 1
                t(hr - 1, i) = w.Dims(i).Name
                k(hr - 1, i) = 1
            Next
            For r = 0 To w.Length - 1
                Dim s = w.Sections(r)
                For i = 0 To lead - 1
                    t(hr + r, i) = If(s.IsGT And i = 0, "Total", If(i < w.Width, s.Datapoint.GetDimValue(i), ""))
                    k(hr + r, i) = If(s.IsGT, 3, -1 - i)
                Next
            Next
            For i = 0 To h.Length - 1
                Dim s = h.Sections(i)
                For j = 0 To nf - 1
                    Dim c = lead + i * nf + j
                    For d = 0 To h.Width - 1
                        t(d, c) = If(s.IsGT And d = 0, "Total", s.Datapoint.GetDimValue(d))
                        k(d, c) = If(s.IsGT, 3, -1 - d)
                    Next
                    t(hr - 1, c) = Cap(fs(j))
                    k(hr - 1, c) = 4
                    For r = 0 To w.Length - 1
                        Dim x = v.Cell(i, r).GetValue(fs(j))
                        If x.IsValid Then t(hr + r, c) = x.Value
                        k(hr + r, c) = If(s.IsGT Or w.Sections(r).IsGT, 6, 5)
                    Next
                Next
            Next
            Return t
        End Function

        Private Function Box(g As Graphics, st As GridElementStyle, s As String, x As Integer, y As Integer, w As Integer, h As Integer, al As StringAlignment) As Integer
            If h = 0 Then h = CInt(g.MeasureString(s, st.Font, w).Height) + 4
            Using b As New SolidBrush(st.BackColor), fb As New SolidBrush(st.ForeColor), p As New Pen(DataGridColor), sf As New StringFormat With {.Alignment = al, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                If Not WordWrap Then sf.FormatFlags = StringFormatFlags.NoWrap
                g.FillRectangle(b, x, y, w, h)
                g.DrawRectangle(p, x, y, w, h)
                g.DrawString(s, st.Font, fb, New RectangleF(x + 2, y + 1, w - 3, h - 2), sf)
            End Using
            Ys.Add(y + h)
            Return h
        End Function

        Private Function Wd(g As Graphics, s As String, f As Font) As Integer
            Return CInt(g.MeasureString(s, f).Width) + 8
        End Function

        ' Pinta título, barra (hechos y dimensiones de filtro), tabla y pie; exp = para imprimir.
        Friend Function Render(g As Graphics, exp As Boolean) As Size
            Ys.Clear()
            Dim k As Integer(,) = Nothing, t = Table(k, HR, Lead), nr = t.GetLength(0), nc = t.GetLength(1)
            Dim ws(nc - 1), hs(nr - 1) As Integer
            For r = 0 To nr - 1
                For c = 0 To nc - 1
                    Dim s = Txt(t(r, c)), f = Sty(k(r, c), s).Font
                    Dim z = If(WordWrap, g.MeasureString(s, f, 100), g.MeasureString(s, f))
                    ws(c) = Math.Max(ws(c), CInt(z.Width) + 8)
                    hs(r) = Math.Max(hs(r), CInt(z.Height) + 4)
                Next
            Next
            Dim tw = ws.Sum, y = 0, x = 0, bh = 0
            If TitleSettings.Visible Then y += Box(g, TitleSettings, TitleText, 0, y, Math.Max(tw, Wd(g, TitleText, TitleSettings.Font)), 0, {StringAlignment.Near, StringAlignment.Far, StringAlignment.Center}(TitleSettings.Alignment))
            For Each d In {""}.Concat(View.Dims.Where(Function(q) q.Axis = 2).Select(Function(q) q.Name))
                Dim st = If(d = "", FactsList, If(View.Slice.DimensionsFilter.IsFiltered(d), DimTitleFilteredStyle, DimFilter))
                Dim s = If(d = "", String.Join(", ", View.VisibleFacts.Select(AddressOf Cap)), d)
                bh = Box(g, st, s, x, y + 3, Wd(g, s, st.Font), 0, StringAlignment.Near)
                x += Wd(g, s, st.Font) + 4
            Next
            y += bh + 8
            Xs = New Integer(nc) {}
            Rs = New Integer(nr) {}
            For c = 0 To nc - 1
                Xs(c + 1) = Xs(c) + ws(c)
            Next
            Rs(0) = y
            For r = 0 To nr - 1
                For c = 0 To nc - 1
                    Dim s = Txt(t(r, c))
                    Box(g, Sty(k(r, c), s), s, Xs(c), Rs(r), ws(c), hs(r), If(k(r, c) >= 5, StringAlignment.Far, StringAlignment.Near))
                Next
                Rs(r + 1) = Rs(r) + hs(r)
            Next
            y = Rs(nr)
            Dim cc = CurrentCell
            If Not exp AndAlso cc.Col >= 0 AndAlso cc.Row >= 0 AndAlso Lead + cc.Col < nc AndAlso HR + cc.Row < nr Then
                Using p As New Pen(SystemColors.Highlight, 2)
                    g.DrawRectangle(p, Xs(Lead + cc.Col) + 1, Rs(HR + cc.Row) + 1, ws(Lead + cc.Col) - 2, hs(HR + cc.Row) - 2)
                End Using
            End If
            If If(exp, Footer.UseOnExport, Footer.Visible) Then
                Dim fst = If(Footer.UseParentColor, Sty(5, ""), Footer)
                For Each l In FooterLines()
                    y += Box(g, fst, l, 0, y, Math.Max(tw, Wd(g, l, fst.Font)), 0, StringAlignment.Near)
                Next
            End If
            Return New Size(Math.Max(tw, x), y)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(UnusedDataAreaColor)
            If Not View.Active Then Return
            e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            Dim s = Render(e.Graphics, False)
            If AutoScrollMinSize <> s Then AutoScrollMinSize = s
        End Sub

        ' Un clic en una celda de datos la hace actual (Col = columna de datos, Row = sección vertical).
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Xs Is Nothing Then Return
            Dim c = Array.FindLastIndex(Xs, Function(q) q <= e.X - AutoScrollPosition.X)
            Dim r = Array.FindLastIndex(Rs, Function(q) q <= e.Y - AutoScrollPosition.Y)
            If c >= Lead AndAlso c < Xs.Length - 1 AndAlso r >= HR AndAlso r < Rs.Length - 1 Then
                CurrentCell = New GridCell With {.Col = c - Lead, .Row = r - HR}
                Invalidate()
            End If
        End Sub

        Public Sub Report(file As String, title As String, format As GridExportFormat)
            If title = "" AndAlso TitleSettings.Visible Then title = TitleText()
            If format = GridExportFormat.PDF Then
                ContourPDFReport.Write(Me, file, title)
                Return
            End If
            Dim k As Integer(,) = Nothing, hr, ld As Integer, t = Table(k, hr, ld), xl = format = GridExportFormat.Excel11
            Dim lines = If(Footer.UseOnExport, FooterLines(), New List(Of String)), sb As New System.Text.StringBuilder
            Dim e = Function(s As String) Net.WebUtility.HtmlEncode(s)
            Dim hx = Function(c As Color) "#" & (c.ToArgb And &HFFFFFF).ToString("x6")
            Dim one = Function(s As String) "<Row><Cell><Data ss:Type=""String"">" & e(s) & "</Data></Cell></Row>"
            If xl Then
                sb.Append("<?xml version=""1.0""?><?mso-application progid=""Excel.Sheet""?><Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet""><Worksheet ss:Name=""Sheet1""><Table>")
                If title <> "" Then sb.Append(one(title))
            Else
                sb.Append("<html><head><meta charset=""utf-8""><title>" & e(title) & "</title></head><body style=""font-family:Arial;font-size:9pt"">" & If(title = "", "", "<h3>" & e(title) & "</h3>") & "<table border=""1"" cellspacing=""0"" style=""border-collapse:collapse"">")
            End If
            For r = 0 To t.GetLength(0) - 1
                sb.Append(If(xl, "<Row>", "<tr>"))
                For c = 0 To t.GetLength(1) - 1
                    Dim o = t(r, c), s = Txt(o), st = Sty(k(r, c), s)
                    If Not xl Then
                        sb.AppendFormat("<td style=""background:{0};color:{1}{2}{3}"">{4}</td>", hx(st.BackColor), hx(st.ForeColor), If(k(r, c) >= 5, ";text-align:right", ""), If(st.Font.Bold, ";font-weight:bold", ""), e(s))
                    ElseIf TypeOf o Is Double Then
                        sb.Append("<Cell><Data ss:Type=""Number"">" & CDbl(o).ToString("R", Globalization.CultureInfo.InvariantCulture) & "</Data></Cell>")
                    Else
                        sb.Append(If(s = "", "<Cell/>", "<Cell><Data ss:Type=""String"">" & e(s) & "</Data></Cell>"))
                    End If
                Next
                sb.Append(If(xl, "</Row>", "</tr>"))
            Next
            sb.Append(If(xl, "", "</table>"))
            For Each l In lines
                sb.Append(If(xl, one(l), "<p>" & e(l) & "</p>"))
            Next
            sb.Append(If(xl, "</Table></Worksheet></Workbook>", "</body></html>"))
            IO.File.WriteAllText(file, sb.ToString, System.Text.Encoding.UTF8)
        End Sub
    End Class
End Namespace
