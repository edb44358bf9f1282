' Stand-in for FarsiLibrary.Win (FATabStrip, not served by any registry): a strip that paints
' its tab headers, each with a close "x", and shows only the selected item below them.
Namespace FarsiLibrary.Win
    Public Class FATabStripItem
        Inherits Panel
        Public IsDrawn As Boolean

        Public Sub New()
            Dock = DockStyle.Fill
        End Sub

        Public Sub New(caption As String, displayControl As Control)
            Me.New()
            Me.Caption = caption
            If displayControl IsNot Nothing Then displayControl.Dock = DockStyle.Fill : Controls.Add(displayControl)
        End Sub

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(v As String)
                Text = v
                Parent?.Invalidate()
            End Set
        End Property

        Public Property Title As String
            Get
                Return Caption
            End Get
            Set(v As String)
                Caption = v
            End Set
        End Property

        Public Shadows Sub [Select]()
            Dim s = TryCast(Parent, FATabStrip)
            If s IsNot Nothing Then s.SelectedItem = Me
        End Sub
    End Class

    ' Vista de las pestañas: los controles hijos de la tira.
    Public Class FATabStripItemCollection
        Private ReadOnly s As FATabStrip

        Friend Sub New(strip As FATabStrip)
            s = strip
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return s.Controls.Count
            End Get
        End Property

        Public ReadOnly Property VisibleCount As Integer
            Get
                ' Counts every item, hidden ones included, whereas the FarsiLibrary collection
                ' counts only visible items.
                Return Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As FATabStripItem
            Get
                Return s.Controls(index)
            End Get
        End Property

        Public Sub Remove(item As FATabStripItem)
            s.Controls.Remove(item)
        End Sub
    End Class

    Public Class FATabStrip
        Inherits Control
        Implements ISupportInitialize
        Public ReadOnly Items As FATabStripItemCollection
        Private _sel As FATabStripItem

        Public Sub New()
            Items = New FATabStripItemCollection(Me)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Private ReadOnly Property Alto As Integer
            Get
                Return Font.Height + 10
            End Get
        End Property

        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Return New Rectangle(1, Alto, Width - 2, Height - Alto - 1)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub AddTab(tabItem As FATabStripItem, Optional autoSelect As Boolean = False)
            Controls.Add(tabItem)
            If autoSelect Then SelectedItem = tabItem
        End Sub

        ' Un elemento que no está en la tira deja la tira sin selección.
        Public Property SelectedItem As FATabStripItem
            Get
                Return _sel
            End Get
            Set(v As FATabStripItem)
                If v IsNot Nothing AndAlso v.Parent IsNot Me Then v = Nothing
                _sel = v
                For Each c As Control In Controls : c.Visible = c Is v : Next
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            If _sel Is Nothing Then SelectedItem = e.Control Else e.Control.Visible = False
            Invalidate()
            MyBase.OnControlAdded(e)
        End Sub

        Protected Overrides Sub OnControlRemoved(e As ControlEventArgs)
            e.Control.Visible = False
            If e.Control Is _sel Then
                _sel = Nothing
                If Controls.Count > 0 AndAlso Not Disposing Then SelectedItem = Controls(Controls.Count - 1)
            End If
            Invalidate()
            MyBase.OnControlRemoved(e)
        End Sub

        Private Function Cabeceras() As Rectangle()
            ' Headers sit side by side with no scrolling or overflow menu, so tabs past the right
            ' edge are painted outside the control and cannot be clicked. FarsiLibrary offers a
            ' drop-down menu listing all tabs.
            Dim r(Controls.Count - 1) As Rectangle, x = 2
            For i = 0 To r.Length - 1
                r(i) = New Rectangle(x, 2, TextRenderer.MeasureText(Controls(i).Text, Font).Width + 26, Alto - 2)
                x = r(i).Right + 1
            Next
            Return r
        End Function

        Private Shared Function Cierre(t As Rectangle) As Rectangle
            Return New Rectangle(t.Right - 15, t.Y + t.Height \ 2 - 4, 8, 8)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics, r = Cabeceras()
            Using p As New Pen(Color.FromArgb(140, ForeColor)), b As New SolidBrush(Color.FromArgb(40, ForeColor)), fb As New SolidBrush(BackColor)
                g.DrawLine(p, 0, Alto - 1, Width, Alto - 1)
                For i = 0 To r.Length - 1
                    Dim t = r(i), c = Cierre(t)
                    If Controls(i) Is _sel Then g.FillRectangle(fb, t) : g.FillRectangle(b, t)
                    g.DrawRectangle(p, t)
                    TextRenderer.DrawText(g, Controls(i).Text, Font, New Rectangle(t.X + 4, t.Y, t.Width - 22, t.Height), ForeColor, TextFormatFlags.VerticalCenter)
                    g.DrawLine(p, c.Left, c.Top, c.Right, c.Bottom)
                    g.DrawLine(p, c.Left, c.Bottom, c.Right, c.Top)
                Next
            End Using
        End Sub

        ' Un clic en la cabecera la selecciona; en su "x", la quita.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim r = Cabeceras()
            For i = 0 To r.Length - 1
                If r(i).Contains(e.Location) Then
                    Dim c = Cierre(r(i))
                    c.Inflate(3, 3)
                    ' The x removes the item at once and raises no closing event, so nothing can
                    ' cancel it. FarsiLibrary raises TabStripItemClosing, which may cancel the
                    ' close.
                    If c.Contains(e.Location) Then Items.Remove(Items(i)) Else SelectedItem = Controls(i)
                    Return
                End If
            Next
        End Sub
    End Class
End Namespace
