' Stand-in for the ContourComponents OLAP library (not served by any registry): the pivot view
' (sums of each fact per section of both axes, drill-down, transposition, sorting by a fact).
Namespace ContourComponents.OLAP
    Public Class GridView
        Public Property Client As ContourGrid
    End Class

    Public Class ContourView
        Inherits GridView
        Friend Const GT As String = ChrW(3)
        Public ReadOnly Property Slice As Slice
        Public ReadOnly Property Dims As New NamedList(Of ViewDim)
        Public ReadOnly Property Facts As FactCollection
        Public Property NoTotals As Boolean
        Private ReadOnly A(1) As ViewAxis
        Private _t, _on, _ngt As Boolean
        Private ReadOnly Sums As New Dictionary(Of String, Double())

        Public Sub New(slice As Slice)
            Me.Slice = slice
            Facts = New FactCollection(slice.Cube)
            A(0) = New ViewAxis(Me, 0)
            A(1) = New ViewAxis(Me, 1)
            For Each sd In slice.Dims.OrderBy(Function(d) d.Position)
                Dim vd As New ViewDim(Me, sd)
                Dims.Add(vd)
                If sd.Axis < 2 Then A(sd.Axis).Dims.Add(vd)
            Next
        End Sub

        Public ReadOnly Property Cube As Cube
            Get
                Return Slice.Cube
            End Get
        End Property

        Public Property Active As Boolean
            Get
                Return _on
            End Get
            Set(value As Boolean)
                _on = value
                Compute()
            End Set
        End Property

        Public Property Transposed As Boolean
            Get
                Return _t
            End Get
            Set(value As Boolean)
                _t = value
                Compute()
            End Set
        End Property

        Public Property NoGrandTotals As Boolean
            Get
                Return _ngt
            End Get
            Set(value As Boolean)
                _ngt = value
                Compute()
            End Set
        End Property

        Public ReadOnly Property HorizontalAxis As ViewAxis
            Get
                Return A(If(_t, 1, 0))
            End Get
        End Property

        Public ReadOnly Property VerticalAxis As ViewAxis
            Get
                Return A(If(_t, 0, 1))
            End Get
        End Property

        Public ReadOnly Property VisibleFacts As NamedList(Of ViewFact)
            Get
                Dim l As New NamedList(Of ViewFact)
                l.AddRange(Facts.Where(Function(f) f.Visible))
                Return l
            End Get
        End Property

        Public Function Cell(i As Integer, j As Integer) As ViewCell
            Return New ViewCell(Me, HorizontalAxis.Sections(i), VerticalAxis.Sections(j))
        End Function

        Public Function Clone() As ContourView
            Dim c As New ContourView(Slice)
            For Each f In Facts
                c.Facts.Add(New ViewFact(f.Name, f.Visible))
            Next
            c._t = _t
            c.NoGrandTotals = NoGrandTotals
            For i = 0 To 1
                c.A(i).Lvl = A(i).Lvl
                c.A(i).SortKey = A(i).SortKey
                c.A(i).SortFact = A(i).SortFact
            Next
            c.Active = Active
            Return c
        End Function

        ' Ordena el otro eje por los valores de la columna (HorizontalAxis) o fila (VerticalAxis).
        Friend Sub SortByFact(axis As DimAxis, col As Integer, row As Integer)
            Dim fs = VisibleFacts, h = HorizontalAxis, v = VerticalAxis
            If fs.Count = 0 OrElse col < 0 OrElse row < 0 OrElse col \ fs.Count >= h.Length OrElse row >= v.Length Then Return
            Dim t = If(axis = DimAxis.HorizontalAxis, v, h)
            t.SortKey = If(axis = DimAxis.HorizontalAxis, h.Sections(col \ fs.Count), v.Sections(row)).Key
            t.SortFact = fs(col Mod fs.Count).Name
            Compute()
        End Sub

        Public Sub CancelFactSorting(axis As DimAxis)
            Dim t = If(axis = DimAxis.HorizontalAxis, VerticalAxis, HorizontalAxis)
            t.SortFact = Nothing
            Compute()
        End Sub

        Friend Sub Compute()
            Sums.Clear()
            A(0).Found.Clear()
            A(1).Found.Clear()
            Dim c = Cube, nf = c.FactNames.Count
            If _on Then
                For r = 0 To c.DimVals.Count - 1
                    Dim dv = c.DimVals(r)
                    If Slice.DimensionsFilter.Hides(dv) Then Continue For
                    Dim k1 = A(1).KeysOf(dv)
                    For Each x In A(0).KeysOf(dv)
                        For Each y In k1
                            Dim s As Double() = Nothing
                            If Not Sums.TryGetValue(x & ChrW(2) & y, s) Then
                                s = New Double(nf) {}
                                Sums(x & ChrW(2) & y) = s
                            End If
                            For i = 0 To nf - 1
                                s(i) += c.FactVals(r)(i)
                            Next
                            s(nf) += 1
                        Next
                    Next
                Next
            End If
            A(0).Build()
            A(1).Build()
            If Client IsNot Nothing Then Client.Invalidate()
        End Sub

        ' k0: clave en el eje 0 del cubo, k1: en el eje 1.
        Friend Function Calc(k0 As String, k1 As String, fact As String) As CalcResult
            Dim s As Double() = Nothing, i = Cube.FactNames.IndexOf(fact)
            If i >= 0 AndAlso Sums.TryGetValue(k0 & ChrW(2) & k1, s) Then Return New CalcResult(True, s(i))
            Return New CalcResult(False, 0)
        End Function
    End Class

    Public Class ViewAxis
        Private ReadOnly V As ContourView
        Friend ReadOnly Idx As Integer
        Friend Lvl As Integer = Integer.MaxValue
        Friend SortKey, SortFact As String
        Friend Found As New Dictionary(Of String, String())
        Public ReadOnly Property Dims As New NamedList(Of ViewDim)
        Public ReadOnly Property Sections As New List(Of AxisSection)

        Friend Sub New(view As ContourView, i As Integer)
            V = view
            Idx = i
        End Sub

        Public ReadOnly Property Width As Integer
            Get
                Return Dims.Count
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return Sections.Count
            End Get
        End Property

        Public Property DrillDownLevel As Integer
            Get
                Return Math.Max(0, Math.Min(Lvl, Width - 1))
            End Get
            Set(value As Integer)
                Lvl = value
                V.Compute()
            End Set
        End Property

        Friend Function KeysOf(dv As String()) As String()
            If Width = 0 Then Return {""}
            Dim n = DrillDownLevel + 1, vs(Width - 1) As String
            For i = 0 To n - 1
                vs(i) = dv(V.Cube.DimNames.IndexOf(Dims(i).Name))
            Next
            Dim k = String.Join(ChrW(1), vs, 0, n)
            Found(k) = vs
            Return {k, ContourView.GT}
        End Function

        Friend Function Value(k As String) As Double
            Dim r = If(Idx = 0, V.Calc(k, SortKey, SortFact), V.Calc(SortKey, k, SortFact))
            Return If(r.IsValid, r.Value, Double.NegativeInfinity)
        End Function

        Friend Sub Build()
            Dim names = Dims.Select(Function(d) d.Name).ToArray
            Sections.Clear()
            If Width = 0 Then
                Sections.Add(New AxisSection(Me, "", New ContourDatapoint(names, names)))
                Return
            End If
            Dim ks = Found.Keys.ToList
            ks.Sort(Function(x, y)
                        For i = 0 To Width - 1
                            Dim c = Cube.Cmp(Found(x)(i), Found(y)(i))
                            If c <> 0 Then Return c
                        Next
                        Return 0
                    End Function)
            If SortFact IsNot Nothing Then ks = ks.OrderByDescending(AddressOf Value).ToList
            For Each k In ks
                Sections.Add(New AxisSection(Me, k, New ContourDatapoint(names, Found(k))))
            Next
            If Not V.NoGrandTotals Then Sections.Add(New AxisSection(Me, ContourView.GT, New ContourDatapoint(names, New String(Width - 1) {})))
        End Sub
    End Class

    Public Class AxisSection
        Friend ReadOnly Axis As ViewAxis, Key As String
        Public ReadOnly Property Datapoint As ContourDatapoint

        Friend Sub New(ax As ViewAxis, k As String, dp As ContourDatapoint)
            Axis = ax
            Key = k
            Datapoint = dp
        End Sub

        Friend ReadOnly Property IsGT As Boolean
            Get
                Return Key = ContourView.GT
            End Get
        End Property
    End Class

    Public Class ContourDatapoint
        Friend ReadOnly N, Vs As String()

        Friend Sub New(names As String(), vals As String())
            N = names
            Vs = vals
        End Sub

        Public ReadOnly Property Cardinality As Integer
            Get
                Return N.Length
            End Get
        End Property

        Public Function GetDimValue(index As Integer) As Object
            Return Vs(index)
        End Function

        Public Function GetDimValue(dimName As String) As Object
            Dim i = Array.IndexOf(N, dimName)
            Return If(i < 0, Nothing, Vs(i))
        End Function
    End Class

    Public Class ViewCell
        Private ReadOnly V As ContourView, H, W As AxisSection

        Friend Sub New(view As ContourView, hs As AxisSection, vs As AxisSection)
            V = view
            H = hs
            W = vs
        End Sub

        Public ReadOnly Property Datapoint As ContourDatapoint
            Get
                Dim a = H.Datapoint, b = W.Datapoint
                Return New ContourDatapoint(a.N.Concat(b.N).ToArray, a.Vs.Concat(b.Vs).ToArray)
            End Get
        End Property

        Public Function GetValue(fact As ViewFact) As CalcResult
            If H.Axis.Idx = 0 Then Return V.Calc(H.Key, W.Key, fact.Name)
            Return V.Calc(W.Key, H.Key, fact.Name)
        End Function
    End Class

    Public Class CalcResult
        Public ReadOnly Property IsValid As Boolean
        Public ReadOnly Property Value As Double

        Friend Sub New(ok As Boolean, v As Double)
            IsValid = ok
            Value = v
        End Sub
    End Class

    Public Class ViewDim
        Inherits Named
        Private ReadOnly V As ContourView
        Friend ReadOnly SD As SliceDim

        Friend Sub New(view As ContourView, d As SliceDim)
            V = view
            SD = d
            Name = d.Name
        End Sub

        ' 0 horizontal, 1 vertical, 2 zona de filtros.
        Public ReadOnly Property Axis As Integer
            Get
                Return If(SD.Axis < 2 AndAlso V.Transposed, 1 - SD.Axis, SD.Axis)
            End Get
        End Property

        Public ReadOnly Property CubeDim As CubeDim
            Get
                Return V.Cube.CubeDims(Name)
            End Get
        End Property
    End Class

    Public Class FactAppearance
        Public Property FontName As String = "Arial"
        Public Property FontSize As Single = 8.25
    End Class

    Public Class ViewFact
        Inherits Named
        Public Property Caption As String = ""
        Public Property Visible As Boolean
        Public ReadOnly Property Appearance As New FactAppearance

        Public Sub New(name As String, visible As Boolean)
            Me.Name = name
            Me.Visible = visible
        End Sub
    End Class

    Public Class FactCollection
        Inherits NamedList(Of ViewFact)
        Private ReadOnly C As Cube

        Friend Sub New(cube As Cube)
            C = cube
        End Sub

        Public Shadows Sub Add(fact As ViewFact)
            Dim i = C.FactNames.IndexOf(fact.Name)
            If fact.Caption = "" AndAlso i >= 0 Then fact.Caption = C.FactCaps(i)
            MyBase.Add(fact)
        End Sub
    End Class
End Namespace
