' Stand-in for the DevExpress XtraBars library (not served by any registry): the links of the
' BarManager's main-menu Bar become a MenuStrip on its form.
Namespace DevExpress.XtraBars
    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)
    Public Enum BarDockStyle : None : Left : Top : Right : Bottom : Standalone : End Enum
    Public Enum BarItemPaintStyle : Standard : Caption : CaptionInMenu : CaptionGlyph : End Enum
    Public Enum BarItemVisibility : Always : Never : OnlyInCustomizing : OnlyInRuntime : End Enum
    Public Enum BarItemLinkAlignment : [Default] : Left : Right : End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
    End Class

    Public Class LinkPersistInfo
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property BeginGroup As Boolean
        Public Sub New(item As BarItem, Optional beginGroup As Boolean = False)
            Me.Item = item : Me.BeginGroup = beginGroup
        End Sub
    End Class

    Public Class BarOptions
        Public AllowQuickCustomization, DisableClose, DisableCustomization, DrawDragBorder, MultiLine, UseWholeRow As Boolean
    End Class

    Public Class Bar
        Public BarName, Text As String
        Public DockCol, DockRow As Integer
        Public DockStyle As BarDockStyle
        Public ReadOnly LinksPersistInfo As New List(Of LinkPersistInfo)
        Public ReadOnly OptionsBar As New BarOptions
    End Class

    Public Class BarItem
        Public Caption, Name As String
        Public Id As Integer
        Public ImageIndex As Integer = -1
        Public SuperTip As DevExpress.Utils.SuperToolTip
        Public Visibility As BarItemVisibility
        Public Alignment As BarItemLinkAlignment
        Public PaintStyle As BarItemPaintStyle
        Public Event ItemClick As ItemClickEventHandler
        Friend ReadOnly Entradas As New List(Of ToolStripItem)
        Private _en As Boolean = True

        Public Property Enabled As Boolean
            Get
                Return _en
            End Get
            Set(v As Boolean)
                _en = v
                For Each m In Entradas : m.Enabled = v : Next
            End Set
        End Property

        ' Lo que hace un clic en su entrada del menú (nada si está deshabilitado u oculto).
        Public Sub PerformClick()
            If _en AndAlso Visibility <> BarItemVisibility.Never Then RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub
    End Class

    Public Class BarButtonItem : Inherits BarItem : End Class

    Public Class BarSubItem
        Inherits BarItem
        Public ReadOnly LinksPersistInfo As New List(Of LinkPersistInfo)
    End Class

    Public Class BarDockControl : Inherits Control : End Class

    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize
        Public ReadOnly Bars As New List(Of Bar)
        Public ReadOnly DockControls As New List(Of BarDockControl)
        Public ReadOnly Items As New List(Of BarItem)
        Public Images As ImageList
        Public MainMenu As Bar
        Public MaxItemId As Integer
        Private _form As Control, iniciando As Boolean, menu As MenuStrip, fondo As Integer

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Form As Control
            Get
                Return _form
            End Get
            Set(v As Control)
                _form = v
                If Not iniciando Then Construir()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            iniciando = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            iniciando = False
            Construir()
        End Sub

        ' Crea el MenuStrip "MainMenu" del formulario a partir de los enlaces de MainMenu.
        Private Sub Construir()
            If menu IsNot Nothing Then menu.Dispose()
            menu = Nothing
            If _form Is Nothing OrElse MainMenu Is Nothing Then Return
            For Each it In Items : it.Entradas.Clear() : Next
            menu = New MenuStrip With {.Name = "MainMenu", .ShowItemToolTips = True, .LayoutStyle = ToolStripLayoutStyle.Flow}
            ' Only the MainMenu bar becomes a MenuStrip; every other bar in Bars, along with its
            ' dock style, row and column, is never shown, unlike DevExpress, which docks and draws
            ' each bar of the manager.
            Agregar(menu.Items, MainMenu.LinksPersistInfo)
            ' BarDockControl is an empty Control in this stub and is simply hidden here, whereas
            ' in DevExpress these controls host the bars docked to each edge of the form.
            For Each d In DockControls : d.Visible = False : Next
            _form.Controls.Add(menu)
            AddHandler menu.SizeChanged, Sub() If _form.IsHandleCreated Then _form.BeginInvoke(New MethodInvoker(AddressOf Apartar)) Else Apartar()
            Apartar()
            Dim f = TryCast(_form, System.Windows.Forms.Form)
            If f IsNot Nothing Then f.MainMenuStrip = menu
        End Sub

        ' Como el área de la barra: los controles no acoplados quedan debajo del menú y conservan su borde inferior
        ' (tras la distribución en curso, que fija sus anclajes).
        Private Sub Apartar()
            Dim b = menu.Bottom
            For Each c As Control In _form.Controls
                If c IsNot menu AndAlso c.Dock = DockStyle.None AndAlso (c.Top < b OrElse c.Top = fondo) Then c.SetBounds(c.Left, b, c.Width, c.Bottom - b)
            Next
            fondo = b
        End Sub

        Private Sub Agregar(dest As ToolStripItemCollection, links As List(Of LinkPersistInfo))
            For Each l In links
                Dim it = l.Item
                ' Only Never hides a link here, so OnlyInCustomizing items still appear in the
                ' menu at run time, unlike DevExpress, where they show only while the bars are
                ' being customized.
                If it.Visibility = BarItemVisibility.Never Then Continue For
                If l.BeginGroup AndAlso dest.Count > 0 Then dest.Add(New ToolStripSeparator)
                Dim m As New ToolStripMenuItem(it.Caption) With {.Name = it.Name, .Tag = it, .Enabled = it.Enabled, .ToolTipText = it.Caption}
                If it.SuperTip IsNot Nothing AndAlso it.SuperTip.Items.Count > 0 Then m.ToolTipText = it.SuperTip.Items(0).Text
                If Images IsNot Nothing AndAlso it.ImageIndex >= 0 AndAlso it.ImageIndex < Images.Images.Count Then m.Image = Images.Images(it.ImageIndex)
                If it.Alignment = BarItemLinkAlignment.Right Then m.Alignment = ToolStripItemAlignment.Right
                AddHandler m.Click, Sub(s, e) DirectCast(s.Tag, BarItem).PerformClick()
                it.Entradas.Add(m)
                If TypeOf it Is BarSubItem Then Agregar(m.DropDownItems, DirectCast(it, BarSubItem).LinksPersistInfo)
                dest.Add(m)
            Next
        End Sub
    End Class
End Namespace
