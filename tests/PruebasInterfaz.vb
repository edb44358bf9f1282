''' <summary>
''' La ventana de informes como la maneja el usuario: entradas del menú, temas y cierre de pestañas.
''' </summary>
Public Class PruebasInterfaz

    ' Valores distintos de una columna en las filas del cubo de ejemplo.
    Private Function Distintos(ByVal Columna As String) As Integer
        Return Filas().Select(Function(r) CStr(r(Columna))).Distinct.Count
    End Function

    <Fact>
    Public Sub RotarDesdeElMenu()
        EnUI(Sub()
                 Dim f As FenreZo.frmInformes = Informes()
                 ' Sin informes la entrada está deshabilitada: su clic no llega al manejador (fallaría sin pestaña).
                 f.BtnRotate.PerformClick()
                 AbrirMuestra()
                 f.BtnRotate.PerformClick()
                 Dim v As ContourComponents.OLAP.ContourView = CType(Rejilla().View, ContourComponents.OLAP.ContourView)
                 Assert.True(v.Transposed)
                 Assert.Equal({"Zona", "Ciudad"}, v.HorizontalAxis.Dims.Select(Function(d) d.Name))
                 ' Una sección por ciudad (cada una en una sola zona) o producto, y el total.
                 Assert.Equal(Distintos("Ciudad") + 1, v.HorizontalAxis.Length)
                 Assert.Equal(Distintos("Producto") + 1, v.VerticalAxis.Length)
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub TemaRecoloreaVentanaYRejillas()
        EnUI(Sub()
                 Dim Antes As String = FenreZo.Tema
                 AbrirMuestra()
                 AbrirMuestra()
                 Dim f As FenreZo.frmInformes = Informes()
                 Dim Azul As Color = Color.FromArgb(14, 66, 121)
                 ' El tema oscuro pone en las rejillas el color de texto de la piel; los demás, el azul fijo
                 ' sobre fondo claro. La rejilla a la vista se repinta en el acto.
                 Dim Repintada As Boolean
                 AddHandler Rejilla().Invalidated, Sub() Repintada = True
                 For Each t In {f.ThDevStyle, f.ThDevStyleDark, f.ThMetropolis, f.ThVS2010, f.ThSevenClassic, f.ThBlue, f.ThBlack, f.ThSilver}
                     Dim Oscuro As Boolean = t.Caption = "DevExpress Dark Style"
                     Repintada = False
                     t.PerformClick()
                     Assert.True(Repintada, t.Caption)
                     Dim g As DevExpress.XtraEditors.GroupControl = Global.FenreZo.My.MyProject.Forms.frmPass.Gr2
                     Assert.Equal(t.Caption, GetSetting("Visualizer", "Inicio", "Tema", ""))
                     Assert.True(Oscuro <> (g.BackColor.GetBrightness > 0.5), t.Caption)
                     Assert.True(Oscuro = (g.ForeColor.GetBrightness > 0.5), t.Caption)
                     Assert.Equal(g.BackColor, f.BackColor)
                     Assert.Equal(2, f.FatTabCnt.Items.Count)
                     For i As Integer = 0 To 1
                         Dim r As ContourComponents.OLAP.ContourGrid = CType(f.FatTabCnt.Items(i).Controls(0), ContourComponents.OLAP.ContourGrid)
                         Assert.Equal(g.BackColor, r.DimTitleStyle.BackColor)
                         Assert.Equal(If(Oscuro, g.ForeColor, Azul), r.DimTitleStyle.ForeColor)
                     Next
                 Next
                 f.Close()
                 FenreZo.Tema = Antes
             End Sub)
    End Sub

    <Fact>
    Public Sub CerrarLaUltimaPestañaDeshabilitaBotones()
        EnUI(Sub()
                 AbrirMuestra()
                 AbrirMuestra()
                 Dim f As FenreZo.frmInformes = Informes()
                 Dim Primera As FarsiLibrary.Win.FATabStripItem = f.FatTabCnt.Items(0)
                 ' Cerrar la seleccionada deja la otra seleccionada y los botones activos.
                 f.FatTabCnt.Items.Remove(f.FatTabCnt.SelectedItem)
                 Assert.Same(Primera, f.FatTabCnt.SelectedItem)
                 Assert.True(f.BtnRotate.Enabled)
                 Assert.True(f.FatTabCnt.Visible)
                 f.FatTabCnt.Items.Remove(Primera)
                 Assert.Equal(0, f.FatTabCnt.Items.Count)
                 SinInformes(f)
                 f.Close()
             End Sub)
    End Sub
End Class
