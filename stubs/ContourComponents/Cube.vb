' Stand-in for the ContourComponents OLAP library (not served by any registry): cube files
' (a DataSet "Cube" in XML: tables Dim, Hidden, Fact, Row), slices and the dimension filter.
Namespace ContourComponents.OLAP
    Public Enum DimAxis
        HorizontalAxis
        VerticalAxis
    End Enum
    Public Enum GridExportFormat
        HTML = 0
        Excel11 = 1
        PDF = 2
    End Enum
    Public Enum CubeLoadSaveMode
        All
    End Enum
    Public Enum PrintReportFlags
        All
    End Enum

    Public MustInherit Class Named
        Public Property Name As String
    End Class

    Public Class NamedList(Of T As Named)
        Inherits List(Of T)
        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                Return Find(Function(x) x.Name = name)
            End Get
        End Property
    End Class

    Public Class MicroCube
        Public ReadOnly Property Cube As Cube

        Private Sub New(ds As DataSet, source As String)
            Cube = New Cube(ds, source)
        End Sub

        Friend Shared Function Read(source As String) As DataSet
            Dim ds As New DataSet("Cube")
            ds.ReadXml(source)
            Return ds
        End Function

        Public Shared Function LoadMetadata(file As String, mode As CubeLoadSaveMode) As MicroCube
            Return New MicroCube(Read(file), file)
        End Function

        ' Layout and rows of one .cube (path or http address) in one read; the view comes active.
        Public Shared Function LoadCube(source As String) As MicroCube
            Dim ds = Read(source), m As New MicroCube(ds, source)
            m.Cube.LoadRows(ds)
            m.Cube.Slices(0).Views(0).Active = True
            Return m
        End Function

        Public Shared Sub SaveCube(cube As Cube, file As String)
            cube.Write(file, True)
        End Sub

        Public Shared Sub SaveMetadata(cube As Cube, file As String, mode As CubeLoadSaveMode)
            cube.Write(file, False)
        End Sub
    End Class

    Public Class Cube
        Friend Name As String, Bound As Boolean
        Friend DimNames As New List(Of String), FactNames As New List(Of String), FactCaps As New List(Of String)
        Friend DimVals As New List(Of String()), FactVals As New List(Of Double())
        Friend CubeDims As New NamedList(Of CubeDim)
        Public ReadOnly Property Slices As New List(Of Slice)

        Friend Shared Function S(r As DataRow, c As String) As String
            Return If(r.Table.Columns.Contains(c) AndAlso Not r.IsNull(c), CStr(r(c)), "")
        End Function

        Private Shared Function Rows(ds As DataSet, t As String) As IEnumerable(Of DataRow)
            Return If(ds.Tables(t) Is Nothing, New DataRow() {}, ds.Tables(t).Rows.Cast(Of DataRow)())
        End Function

        Friend Sub New(ds As DataSet, source As String)
            Name = IO.Path.GetFileNameWithoutExtension(source)
            Dim sl As New Slice(Me)
            For Each r In Rows(ds, "Dim")
                DimNames.Add(S(r, "Name"))
                CubeDims.Add(New CubeDim With {.Name = S(r, "Name")})
                sl.Dims.Add(New SliceDim With {.Name = S(r, "Name"), .Axis = CInt(Val(S(r, "Axis"))), .Position = CInt(Val(S(r, "Position")))})
            Next
            For Each r In Rows(ds, "Hidden")
                sl.DimensionsFilter.H(S(r, "Dim")).Add(S(r, "Value"))
            Next
            For Each r In Rows(ds, "Fact")
                FactNames.Add(S(r, "Name"))
                FactCaps.Add(S(r, "Caption"))
            Next
            Slices.Add(sl)
            Dim v As New ContourView(sl)
            For Each r In Rows(ds, "Fact")
                v.Facts.Add(New ViewFact(S(r, "Name"), LCase(S(r, "Visible")) <> "false"))
            Next
            sl.Views.Add(v)
            v.Client = New ContourGrid(v)
        End Sub

        Friend Sub LoadRows(ds As DataSet)
            DimVals.Clear()
            FactVals.Clear()
            For Each r In Rows(ds, "Row")
                DimVals.Add(DimNames.Select(Function(n) S(r, n)).ToArray)
                FactVals.Add(FactNames.Select(Function(n) Val(S(r, n))).ToArray)
            Next
            For i = 0 To DimNames.Count - 1
                Dim vs = CubeDims(i).Values, j = i
                vs.Clear()
                vs.AddRange(DimVals.Select(Function(a) a(j)).Distinct)
                vs.Sort(AddressOf Cmp)
            Next
            Bound = True
            Slices(0).DimensionsFilter.Apply()
        End Sub

        Public Sub SetDataBinding(dataSource As Object, source As String)
            LoadRows(If(TryCast(dataSource, DataSet), MicroCube.Read(source)))
        End Sub

        Friend Sub Write(file As String, withRows As Boolean)
            Dim ds As New DataSet("Cube"), sl = Slices(0), v = sl.Views(0)
            Dim t = Table(ds, "Dim", {"Name", "Axis", "Position"})
            For Each d In v.Dims
                t.Rows.Add(d.Name, CStr(d.Axis), CStr(d.SD.Position))
            Next
            t = Table(ds, "Hidden", {"Dim", "Value"})
            For Each h In sl.DimensionsFilter.Hidden
                For Each x In h.Value
                    t.Rows.Add(h.Key, x)
                Next
            Next
            t = Table(ds, "Fact", {"Name", "Caption", "Visible"})
            For Each f In v.Facts
                t.Rows.Add(f.Name, f.Caption, If(f.Visible, "true", "false"))
            Next
            If withRows Then
                t = Table(ds, "Row", DimNames.Concat(FactNames).ToArray)
                For r = 0 To DimVals.Count - 1
                    t.Rows.Add(DimVals(r).Concat(FactVals(r).Select(Function(x) x.ToString("R", Globalization.CultureInfo.InvariantCulture))).ToArray)
                Next
            End If
            ds.WriteXml(file)
        End Sub

        Private Shared Function Table(ds As DataSet, name As String, cols As String()) As DataTable
            Dim t = ds.Tables.Add(name)
            For Each c In cols
                t.Columns.Add(c)
            Next
            Return t
        End Function

        ' Orden de valores: numérico si ambos son números, si no alfabético.
        Friend Shared Function Cmp(a As String, b As String) As Integer
            Dim x, y As Double, ic = Globalization.CultureInfo.InvariantCulture, ns = Globalization.NumberStyles.Float
            If Double.TryParse(a, ns, ic, x) AndAlso Double.TryParse(b, ns, ic, y) Then Return x.CompareTo(y)
            Return String.Compare(a, b)
        End Function
    End Class

    Public Class CubeDim
        Inherits Named
        Public ReadOnly Property Values As New List(Of String)
    End Class

    Public Class SliceDim
        Inherits Named
        Friend Axis, Position As Integer
        Public Property DisallowMultipleValues As Boolean
    End Class

    Public Class Slice
        Public ReadOnly Property Cube As Cube
        Public ReadOnly Property Dims As New NamedList(Of SliceDim)
        Public ReadOnly Property Views As New List(Of ContourView)
        Public ReadOnly Property DimensionsFilter As DimensionsFilter

        Friend Sub New(c As Cube)
            Cube = c
            DimensionsFilter = New DimensionsFilter(Me)
        End Sub

        Public ReadOnly Property Active As Boolean
            Get
                Return Cube.Bound
            End Get
        End Property
    End Class

    Public Class DimensionsFilter
        Private ReadOnly Sl As Slice
        Friend Hidden As New Dictionary(Of String, HashSet(Of String))

        Friend Sub New(s As Slice)
            Sl = s
        End Sub

        Friend Function H(d As String) As HashSet(Of String)
            If Not Hidden.ContainsKey(d) Then Hidden(d) = New HashSet(Of String)
            Return Hidden(d)
        End Function

        Friend Function IsFiltered(d As String) As Boolean
            Return Hidden.ContainsKey(d) AndAlso Hidden(d).Count > 0
        End Function

        Friend Function Hides(dv As String()) As Boolean
            Dim n = Sl.Cube.DimNames
            For i = 0 To n.Count - 1
                If IsFiltered(n(i)) AndAlso Hidden(n(i)).Contains(dv(i)) Then Return True
            Next
            Return False
        End Function

        ' filtered False muestra el valor; con DisallowMultipleValues oculta los demás.
        Public Sub FilterValue(cubeDim As CubeDim, value As Object, filtered As Boolean)
            Dim s = H(cubeDim.Name), v = CStr(value), sd = Sl.Dims(cubeDim.Name)
            If filtered Then
                s.Add(v)
                Return
            End If
            If sd IsNot Nothing AndAlso sd.DisallowMultipleValues Then s.UnionWith(cubeDim.Values)
            s.Remove(v)
        End Sub

        ' mode: 0 muestra todos, 1 oculta todos, 2 invierte.
        Public Sub Filter(cubeDim As CubeDim, mode As Integer)
            Dim s = H(cubeDim.Name), inv As New HashSet(Of String)(cubeDim.Values)
            inv.ExceptWith(s)
            s.Clear()
            If mode = 1 Then s.UnionWith(cubeDim.Values)
            If mode = 2 Then s.UnionWith(inv)
        End Sub

        Public Sub Reset()
            Hidden.Clear()
        End Sub

        Public Sub Apply()
            For Each v In Sl.Views
                v.Compute()
            Next
        End Sub
    End Class
End Namespace
