' Stand-in for the DevExpress XtraEditors, Utils and LookAndFeel libraries (not served by any
' registry): Windows Forms controls with skins as shared back/fore colours.
Namespace DevExpress.Utils
    Public Enum HorzAlignment : [Default] : Near : Center : Far : End Enum
    Public Enum VertAlignment : [Default] : Top : Center : Bottom : End Enum

    Public Class ToolTipTitleItem
        Public Text As String
    End Class

    Public Class SuperToolTip
        Public ReadOnly Items As New List(Of ToolTipTitleItem)
    End Class

    Public Class TextOptions
        Public HAlignment As HorzAlignment
        Public VAlignment As VertAlignment
    End Class

    Public Class AppearanceOptions
        Public UseFont, UseTextOptions As Boolean
    End Class

    Public Class AppearanceObject
        Public Font As Font
        Public ForeColor, BackColor, BackColor2 As Color
        Public ReadOnly TextOptions As New TextOptions
        Public ReadOnly Options As New AppearanceOptions
    End Class
End Namespace

Namespace DevExpress.LookAndFeel
    Public Class DefaultLookAndFeel
        Inherits Component
        Public ReadOnly LookAndFeel As New UserLookAndFeel

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    ' La piel es común a todos: cada XtraForm y GroupControl vivo toma sus colores.
    Public Class UserLookAndFeel
        Private Const Pieles = "Money Twins=CDDEF6,15428B;DevExpress Style=F7F7F9,201F35;DevExpress Dark Style=454545,F0F0F0;" &
            "Metropolis=FFFFFF,5A5A5A;VS2010=CED4DF,1B293E;Seven Classic=E7ECF4,1E1E1E;Office 2010 Blue=D6E3F2,1E395B;" &
            "Office 2010 Black=D7D7D7,1E1E1E;Office 2010 Silver=E9ECEF,3B3B3B"
        Private Shared Actual As String = "DevExpress Style"
        Private Shared ReadOnly Vivos As New List(Of Control)

        Public Property SkinName As String
            Get
                Return Actual
            End Get
            Set(v As String)
                SetSkinStyle(v)
            End Set
        End Property

        Public Sub SetSkinStyle(skinName As String)
            Actual = skinName
            ' Each repaint assigns BackColor and ForeColor on every live XtraForm and
            ' GroupControl, so any colours set on them beforehand are lost. DevExpress skins draw
            ' their elements without writing these properties.
            For Each c In Vivos.ToArray() : Pintar(c) : Next
        End Sub

        Friend Shared Sub Registrar(c As Control)
            Vivos.Add(c)
            Pintar(c)
            AddHandler c.Disposed, Sub() Vivos.Remove(c)
        End Sub

        Private Shared Sub Pintar(c As Control)
            c.BackColor = SystemColors.Control : c.ForeColor = SystemColors.ControlText
            For Each s In Pieles.Split(";"c)
                Dim p = s.Split("="c, ","c)
                If p(0) = Actual Then c.BackColor = Color.FromArgb(&HFF000000 Or Convert.ToInt32(p(1), 16)) : c.ForeColor = Color.FromArgb(&HFF000000 Or Convert.ToInt32(p(2), 16))
            Next
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Class RepositoryItem
        Implements ISupportInitialize
        Protected ReadOnly Editor As Object

        Friend Sub New(editor As Control)
            Me.Editor = editor
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Public ReadOnly Appearance As New DevExpress.Utils.AppearanceObject

        Friend Sub New(editor As TextBox)
            MyBase.New(editor)
        End Sub

        Public Property [ReadOnly] As Boolean
            Get
                Return Editor.ReadOnly
            End Get
            Set(v As Boolean)
                Editor.ReadOnly = v
            End Set
        End Property

        ' Near/Default -> Left, Center -> Center, Far -> Right
        Public Overrides Sub EndInit()
            ' Alignment reaches the TextBox only when EndInit runs, so later changes to
            ' Appearance.TextOptions show nothing until it runs again, and the appearance font and
            ' colours are never applied. In DevExpress the appearance takes effect at once.
            Editor.TextAlign = CType(Choose(Appearance.TextOptions.HAlignment + 1, 0, 0, 2, 1), HorizontalAlignment)
        End Sub
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem

        Friend Sub New(editor As ProgressBar)
            MyBase.New(editor)
        End Sub

        Public Property Maximum As Integer
            Get
                Return Editor.Maximum
            End Get
            Set(v As Integer)
                Editor.Maximum = v
            End Set
        End Property

        Public Property [Step] As Integer
            Get
                Return Editor.Step
            End Get
            Set(v As Integer)
                Editor.Step = v
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Enum LabelAutoSizeMode : [Default] : None : Horizontal : Vertical : End Enum

    Public Class XtraForm
        Inherits Form

        Public Sub New()
            DevExpress.LookAndFeel.UserLookAndFeel.Registrar(Me)
        End Sub

        Public Property BackgroundImageStore As Image
            Get
                Return BackgroundImage
            End Get
            Set(v As Image)
                BackgroundImage = v
            End Set
        End Property

        Public Property BackgroundImageLayoutStore As ImageLayout
            Get
                Return BackgroundImageLayout
            End Get
            Set(v As ImageLayout)
                BackgroundImageLayout = v
            End Set
        End Property
    End Class

    ' Panel con título dibujado arriba y una imagen de contenido.
    Public Class GroupControl
        Inherits Panel
        Implements ISupportInitialize
        Public ReadOnly AppearanceCaption As New DevExpress.Utils.AppearanceObject
        Public ContentImage As Image
        Public ContentImageAlignment As ContentAlignment = ContentAlignment.MiddleCenter

        Public Sub New()
            Padding = New Padding(2, 22, 2, 2)
            DoubleBuffered = True
            ResizeRedraw = True
            DevExpress.LookAndFeel.UserLookAndFeel.Registrar(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics, i = ContentImage
            If i IsNot Nothing Then
                Dim n = CInt(Math.Log(ContentImageAlignment, 2))
                g.DrawImage(i, 2 + (Width - 4 - i.Width) * (n Mod 4) \ 2, 22 + (Height - 24 - i.Height) * (n \ 4) \ 2, i.Width, i.Height)
            End If
            Using b As New SolidBrush(Color.FromArgb(30, ForeColor)), p As New Pen(Color.FromArgb(110, ForeColor))
                g.FillRectangle(b, 0, 0, Width, 21)
                g.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
                g.DrawLine(p, 0, 21, Width, 21)
            End Using
            TextRenderer.DrawText(g, Text, If(AppearanceCaption.Font, Font), New Rectangle(4, 0, Width - 8, 21), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub
    End Class

    ' Etiqueta que se dibuja con su Appearance.
    Public Class LabelControl
        Inherits Control
        Public ReadOnly Appearance As New DevExpress.Utils.AppearanceObject
        Private _modo As LabelAutoSizeMode

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _modo
            End Get
            Set(v As LabelAutoSizeMode)
                _modo = v
                Medir()
            End Set
        End Property

        Private Sub Medir()
            ' Horizontal and Vertical act alike here: both set the whole size to that of the
            ' unwrapped text. In DevExpress, Vertical keeps the width and wraps the text, growing
            ' only the height.
            If _modo <> LabelAutoSizeMode.None Then Size = TextRenderer.MeasureText(Text, If(Appearance.Font, Font))
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Medir()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim a = Appearance
            Using b As New SolidBrush(a.BackColor), t As New SolidBrush(If(a.ForeColor.IsEmpty, ForeColor, a.ForeColor)),
                  f As New StringFormat With {.Alignment = Math.Max(a.TextOptions.HAlignment - 1, 0), .LineAlignment = Math.Max(a.TextOptions.VAlignment - 1, 0)}
                e.Graphics.FillRectangle(b, ClientRectangle)
                e.Graphics.DrawString(Text, If(a.Font, Font), t, ClientRectangle, f)
            End Using
        End Sub
    End Class

    Public Class TextEdit
        Inherits TextBox
        Public ReadOnly Properties As Repository.RepositoryItemTextEdit

        Public Sub New()
            Properties = New Repository.RepositoryItemTextEdit(Me)
        End Sub
    End Class

    ''' <summary>
    ''' A plain Button: it has no Checked state and does not toggle on click, unlike the DevExpress
    ''' CheckButton.
    ''' </summary>
    Public Class CheckButton : Inherits Button : End Class

    Public Class ProgressBarControl
        Inherits ProgressBar
        Public ReadOnly Properties As Repository.RepositoryItemProgressBar

        Public Sub New()
            Properties = New Repository.RepositoryItemProgressBar(Me)
        End Sub
    End Class
End Namespace
