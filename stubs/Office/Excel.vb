' Stand-in for Microsoft Excel (a host program this machine lacks): plain in-memory workbooks with the
' Interop members Export.vb calls. Opens XML Spreadsheet 2003 and HTML tables, saves XML Spreadsheet,
' and Visible = True prints a line per sheet on standard output.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlExcel7 = 39
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Private vis As Boolean
        Friend Active As Workbook, Salido As Boolean ' tras Quit la instancia ya no existe
        Public Property DisplayAlerts As Boolean = True
        Public Property UserControl As Boolean
        Public ReadOnly Property Workbooks As Workbooks

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return vis
            End Get
            Set(v As Boolean)
                vis = v
                If v Then Workbooks.L.ForEach(Sub(b) b.Sheets.L.ForEach(Sub(s) s.Show()))
            End Set
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Active.Sheets
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Active.Active.Cells
            End Get
        End Property

        Public Function Range(Cell1 As Object) As Range
            Dim m = Regex.Match(UCase(Replace(Cell1, "$", "")), "^([A-Z]+)(\d+)(?::([A-Z]+)(\d+))?$")
            ' Only A1-style cells and ranges are accepted. Defined names, whole columns such as
            ' A:A and R1C1 text throw here, while Excel resolves them.
            If Not m.Success Then Throw New ArgumentException("Referencia no válida: " & Cell1)
            Dim g = Function(i As Integer) m.Groups(i).Value, col = Function(s As String) s.Aggregate(0, Function(n, ch) n * 26 + Asc(ch) - 64)
            Dim r1 = CInt(g(2)), c1 = col(g(1))
            If g(3) = "" Then Return New Range(Active.Active, r1, c1, r1, c1)
            Return New Range(Active.Active, r1, c1, CInt(g(4)), col(g(3)))
        End Function

        Public Sub Quit()
            Workbooks.L.Clear()
            Active = Nothing
            vis = False
            Salido = True
        End Sub
    End Class

    Public Class Workbooks
        Friend L As New List(Of Workbook)
        Private App As Application, n As Integer
        Private Const NS = "urn:schemas-microsoft-com:office:spreadsheet"

        Friend Sub New(a As Application)
            App = a
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                ' Only a number works as the index. A workbook name, which Excel accepts, fails
                ' conversion here.
                Return L(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add() As Workbook
            Vivo()
            n += 1
            Dim b As New Workbook(App, "Book" & n)
            For i = 1 To 3
                b.NewSheet("Sheet" & i)
            Next
            Return Put(b)
        End Function

        Public Function Open(Filename As Object) As Workbook
            Vivo()
            Dim f As String = Filename, inv = Globalization.CultureInfo.InvariantCulture
            Dim b As New Workbook(App, IO.Path.GetFileName(f)), x As New XmlDocument, r, c As Integer
            Try
                Using st = IO.File.OpenRead(f)
                    x.Load(XmlReader.Create(st, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore}))
                End Using
            Catch ex As XmlException
                x = Nothing
            End Try
            Dim idx = Function(e As XmlElement, prev As Integer) If(e.HasAttribute("Index", NS), CInt(e.GetAttribute("Index", NS)), prev + 1)
            If x IsNot Nothing AndAlso x.DocumentElement.LocalName = "Workbook" AndAlso x.DocumentElement.NamespaceURI = NS Then
                ' XML Spreadsheet 2003: Worksheet/Table/Row/Cell/Data
                Dim m As New XmlNamespaceManager(x.NameTable)
                m.AddNamespace("s", NS)
                For Each w As XmlElement In x.SelectNodes("/s:Workbook/s:Worksheet", m)
                    Dim s = b.NewSheet(w.GetAttribute("Name", NS))
                    r = 0
                    For Each rw As XmlElement In w.SelectNodes("s:Table/s:Row", m)
                        r = idx(rw, r)
                        c = 0
                        For Each ce As XmlElement In rw.SelectNodes("s:Cell", m)
                            c = idx(ce, c)
                            Dim d = ce.Item("Data", NS)
                            If d IsNot Nothing Then s.SetV(r, c, If(d.GetAttribute("Type", NS) = "Number", CObj(Double.Parse(d.InnerText, inv)), d.InnerText))
                            c += Val(ce.GetAttribute("MergeAcross", NS))
                        Next
                    Next
                Next
            Else
                ' página HTML: las filas <tr> de sus tablas, celdas <td>/<th> con colspan
                Dim s = b.NewSheet(Left(IO.Path.GetFileNameWithoutExtension(f), 31)), o = RegexOptions.IgnoreCase Or RegexOptions.Singleline
                For Each tr As Match In Regex.Matches(IO.File.ReadAllText(f), "<tr\b.*?</tr>", o)
                    r += 1
                    c = 1
                    For Each td As Match In Regex.Matches(tr.Value, "<t[dh]\b([^>]*)>(.*?)</t[dh]>", o)
                        Dim v = Net.WebUtility.HtmlDecode(Regex.Replace(td.Groups(2).Value, "<[^>]*>", "")).Trim(), d As Double
                        If Double.TryParse(v, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, inv, d) Then s.SetV(r, c, d) Else s.SetV(r, c, v)
                        Dim cs = Regex.Match(td.Groups(1).Value, "colspan\s*=\s*[""']?(\d+)", o)
                        c += If(cs.Success, CInt(cs.Groups(1).Value), 1)
                    Next
                Next
            End If
            Return Put(b)
        End Function

        ' Cierra todos los libros; la instancia sigue abierta.
        Public Sub Close()
            L.Clear()
            App.Active = Nothing
        End Sub

        ' Una instancia que ya salió (Quit) rechaza las llamadas, como el servidor de Excel.
        Private Sub Vivo()
            If App.Salido Then Throw New System.Runtime.InteropServices.COMException("El servidor RPC no está disponible.")
        End Sub

        Private Function Put(b As Workbook) As Workbook
            L.Add(b)
            App.Active = b
            If App.Visible Then b.Sheets.L.ForEach(Sub(s) s.Show())
            Return b
        End Function

        Friend Shared Sub Save(b As Workbook, f As String)
            Using st = IO.File.Create(f), w = XmlWriter.Create(st, New XmlWriterSettings With {.Indent = True})
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", NS)
                w.WriteAttributeString("xmlns", "ss", Nothing, NS)
                For Each s In b.Sheets.L
                    w.WriteStartElement("Worksheet", NS)
                    w.WriteAttributeString("Name", NS, s.Name)
                    w.WriteStartElement("Table", NS)
                    Dim r = 0
                    For Each k In s.D.Keys.OrderBy(Function(x) x)
                        If Worksheet.Rw(k) <> r Then
                            If r > 0 Then w.WriteEndElement()
                            r = Worksheet.Rw(k)
                            w.WriteStartElement("Row", NS)
                            w.WriteAttributeString("Index", NS, r)
                        End If
                        ' Only numeric types are written as Number. Booleans and dates go out as
                        ' String data, where Excel writes the Boolean and DateTime types.
                        Dim v = s.D(k), num = Type.GetTypeCode(v.GetType()) >= TypeCode.SByte AndAlso Type.GetTypeCode(v.GetType()) <= TypeCode.Decimal
                        w.WriteStartElement("Cell", NS)
                        w.WriteAttributeString("Index", NS, Worksheet.Cl(k))
                        w.WriteStartElement("Data", NS)
                        w.WriteAttributeString("Type", NS, If(num, "Number", "String"))
                        w.WriteString(If(num, CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture), CStr(v)))
                        w.WriteEndElement()
                        w.WriteEndElement()
                    Next
                    If r > 0 Then w.WriteEndElement()
                    w.WriteEndElement()
                    w.WriteEndElement()
                Next
                w.WriteEndDocument()
            End Using
        End Sub
    End Class

    Public Class Workbook
        Friend App As Application, Name As String, Active As Worksheet
        Public ReadOnly Property Sheets As New Sheets(Me)

        Friend Sub New(a As Application, n As String)
            App = a
            Name = n
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        Friend Function NewSheet(n As String) As Worksheet
            Dim s As New Worksheet(Me, n)
            Sheets.L.Add(s)
            If Active Is Nothing Then Active = s
            Return s
        End Function

        Public Sub SaveAs(Filename As Object, Optional FileFormat As Object = Nothing, Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange)
            ' FileFormat and AccessMode are ignored, so an xlExcel7 request still writes XML
            ' Spreadsheet. An existing file is overwritten without the prompt Excel shows when
            ' DisplayAlerts is True.
            Workbooks.Save(Me, Filename)
        End Sub
    End Class

    Public Class Sheets
        Friend L As New List(Of Worksheet)
        Private B As Workbook

        Friend Sub New(w As Workbook)
            B = w
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return L.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If Not TypeOf Index Is String Then Return L(CInt(Index) - 1)
                Dim s = L.Find(Function(w) String.Compare(w.Name, Index, True) = 0)
                If s Is Nothing Then Throw New ArgumentException("No existe la hoja " & Index)
                Return s
            End Get
        End Property

        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing) As Worksheet
            Dim i = If(TypeOf After Is Worksheet, L.IndexOf(After) + 1, L.IndexOf(If(TypeOf Before Is Worksheet, Before, B.Active))), k = L.Count + 1
            Do While L.Exists(Function(w) String.Compare(w.Name, "Sheet" & k, True) = 0)
                k += 1
            Loop
            Dim s As New Worksheet(B, "Sheet" & k)
            L.Insert(i, s)
            s.Select()
            Return s
        End Function
    End Class

    Public Class Worksheet
        Friend Const MaxR = 1048576, MaxC = 16384
        Friend B As Workbook, D As New Dictionary(Of Long, Object), Sr As Integer = 1, Sc As Integer = 1
        Private nm As String
        Friend Shared Clip As New Dictionary(Of Long, Object), ClipR, ClipC As Integer ' portapapeles común

        Friend Sub New(w As Workbook, n As String)
            B = w
            nm = n
        End Sub

        Friend Shared Function K(r As Integer, c As Integer) As Long
            Return CLng(r) << 14 Or (c - 1)
        End Function

        Friend Shared Function Rw(k As Long) As Integer
            Return k >> 14
        End Function

        Friend Shared Function Cl(k As Long) As Integer
            Return (k And 16383) + 1
        End Function

        Public Property Name As String
            Get
                Return nm
            End Get
            Set(v As String)
                ' Checks only length, emptiness and duplicates. Characters that Excel refuses in
                ' sheet names, such as : \ / ? * [ ], pass here.
                If Len(v) = 0 OrElse Len(v) > 31 OrElse B.Sheets.L.Exists(Function(s) s IsNot Me AndAlso String.Compare(s.nm, v, True) = 0) Then
                    Throw New ArgumentException("Excel no admite el nombre de hoja '" & v & "' (más de 31 caracteres, vacío o repetido)")
                End If
                nm = v
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxR, MaxC)
            End Get
        End Property

        Public Sub [Select]()
            B.Active = Me
            B.App.Active = B
        End Sub

        ' Pega el portapapeles en la celda seleccionada (o en Destination), sustituyendo esa zona.
        Public Sub Paste(Optional Destination As Object = Nothing)
            Dim r0 = Sr, c0 = Sc
            If TypeOf Destination Is Range Then r0 = Destination.R1 : c0 = Destination.C1
            For Each kk In D.Keys.ToList()
                If Rw(kk) >= r0 AndAlso Rw(kk) < r0 + ClipR AndAlso Cl(kk) >= c0 AndAlso Cl(kk) < c0 + ClipC Then D.Remove(kk)
            Next
            For Each p In Clip
                If Rw(p.Key) + r0 - 1 <= MaxR AndAlso Cl(p.Key) + c0 - 1 <= MaxC Then D(K(Rw(p.Key) + r0 - 1, Cl(p.Key) + c0 - 1)) = p.Value
            Next
            If B.App.Visible Then Show()
        End Sub

        Friend Function GetV(r As Integer, c As Integer) As Object
            Dim v As Object = Nothing
            D.TryGetValue(K(r, c), v)
            Return v
        End Function

        Friend Sub SetV(r As Integer, c As Integer, v As Object)
            If v Is Nothing OrElse TypeOf v Is DBNull OrElse (TypeOf v Is String AndAlso v = "") Then D.Remove(K(r, c)) Else D(K(r, c)) = v
        End Sub

        ' Lo que mostraría la ventana de Excel: hoja, filas, columnas y cada fila (la primera en la misma línea).
        Friend Sub Show()
            Dim rs = If(D.Count = 0, 0, D.Keys.Max(Function(x) Rw(x))), cs = If(D.Count = 0, 0, D.Keys.Max(Function(x) Cl(x)))
            Dim fila = Function(r As Integer) String.Join(" | ", Enumerable.Range(1, cs).Select(Function(c) Convert.ToString(GetV(r, c), Globalization.CultureInfo.InvariantCulture)))
            Console.WriteLine("Excel [{0}] {1}: {2} rows x {3} columns | {4}", B.Name, nm, rs, cs, fila(1))
            For r = 2 To rs
                Console.WriteLine(vbTab & fila(r))
            Next
        End Sub
    End Class

    Public Class Range
        Friend S As Worksheet, R1, C1, R2, C2 As Integer
        ''' <summary>
        ''' These formatting members are only stored, and AutoFit below does nothing. None of them
        ''' change a value, the saved file or the Show output.
        ''' </summary>
        Public Property RowHeight As Object
        Public Property HorizontalAlignment As Object
        Public Property WrapText As Object
        Public Property Orientation As Object
        Public Property AddIndent As Object
        Public Property IndentLevel As Object
        Public Property ShrinkToFit As Object
        Public Property ReadingOrder As Object
        Public Property MergeCells As Object
        Public Property NumberFormat As Object
        Public Property Font As New Font

        Friend Sub New(w As Worksheet, ra As Integer, ca As Integer, rb As Integer, cb As Integer)
            S = w : R1 = ra : C1 = ca : R2 = rb : C2 = cb
        End Sub

        Default Public ReadOnly Property Item(RowIndex As Integer, ColumnIndex As Integer) As Range
            Get
                Return New Range(S, R1 + RowIndex - 1, C1 + ColumnIndex - 1, R1 + RowIndex - 1, C1 + ColumnIndex - 1)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(S, 1, C1, Worksheet.MaxR, C2)
            End Get
        End Property

        Public Function Resize(RowSize As Integer, ColumnSize As Integer) As Range
            Return New Range(S, R1, C1, R1 + RowSize - 1, C1 + ColumnSize - 1)
        End Function

        Public Sub [Select]()
            S.Select()
            S.Sr = R1
            S.Sc = C1
        End Sub

        Public Sub AutoFit()
        End Sub

        Public Sub Copy()
            Worksheet.Clip = New Dictionary(Of Long, Object)
            Worksheet.ClipR = R2 - R1 + 1
            Worksheet.ClipC = C2 - C1 + 1
            For Each p In S.D
                Dim r = Worksheet.Rw(p.Key), c = Worksheet.Cl(p.Key)
                If r >= R1 AndAlso r <= R2 AndAlso c >= C1 AndAlso c <= C2 Then Worksheet.Clip(Worksheet.K(r - R1 + 1, c - C1 + 1)) = p.Value
            Next
        End Sub

        ' Una celda: su valor; varias: matriz 2-D con base 1, como Excel.
        Public Property Value As Object
            Get
                If R1 = R2 AndAlso C1 = C2 Then Return S.GetV(R1, C1)
                Dim a = Array.CreateInstance(GetType(Object), {R2 - R1 + 1, C2 - C1 + 1}, {1, 1})
                For r = R1 To R2
                    For c = C1 To C2
                        a.SetValue(S.GetV(r, c), r - R1 + 1, c - C1 + 1)
                    Next
                Next
                Return a
            End Get
            Set(v As Object)
                Dim a = TryCast(v, Array)
                For r = R1 To R2
                    For c = C1 To C2
                        ' A one-dimensional array counts as a single value and is put whole into
                        ' every cell, whereas Excel spreads it along the row.
                        If a Is Nothing OrElse a.Rank <> 2 Then
                            S.SetV(r, c, v)
                        ElseIf r - R1 < a.GetLength(0) AndAlso c - C1 < a.GetLength(1) Then
                            S.SetV(r, c, a.GetValue(r - R1 + a.GetLowerBound(0), c - C1 + a.GetLowerBound(1)))
                        End If
                    Next
                Next
                If S.B.App.Visible Then S.Show()
            End Set
        End Property
    End Class

    Public Class Font
        Public Property Name As Object
        Public Property Size As Object
        Public Property Bold As Object
    End Class

End Namespace
