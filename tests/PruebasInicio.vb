''' <summary>
''' Construcción e inicio: la ventana de informes, la clave del puesto y la apertura de cubos.
''' </summary>
Public Class PruebasInicio

    <Fact>
    Public Sub InformesCargaSinInformes()
        EnUI(Sub()
                 Dim f As FenreZo.frmInformes = Informes()
                 SinInformes(f)
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ClaveDelPuesto()
        EnUI(Sub()
                 ' Keys are computed before frmPass is shown, so TxPuesto already holds the
                 ' comma-separated numbers.
                 FenreZo.CalcularClaves()
                 Dim p As FenreZo.frmPass = Global.FenreZo.My.MyProject.Forms.frmPass
                 p.Show()
                 Dim Numeros() As String = p.TxPuesto.Text.Split(","c)
                 Assert.Equal(9, Numeros.Length)
                 ' CInt would throw on a part that is not numeric, which also fails the test.
                 Assert.All(Numeros, Sub(n) Assert.True(CInt(n) >= 1))
                 ' Una letra se descarta y una clave equivocada no muestra Ok.
                 Dim Letra As New KeyPressEventArgs("a"c)
                 Teclear(p.TxValidacion, Keys.A, Letra)
                 Assert.True(Letra.Handled)
                 ' The text is set first because the keypress events below do not change Text.
                 ' Only the handlers' reaction to the digit is checked.
                 p.TxValidacion.Text = "1"
                 Dim Cifra As New KeyPressEventArgs("1"c)
                 Teclear(p.TxValidacion, Keys.D1, Cifra)
                 Assert.False(Cifra.Handled)
                 Assert.False(p.BtOk.Visible)
                 p.Close()
             End Sub)
    End Sub

    ''' <summary>
    ''' Calls the protected OnKeyDown, OnKeyPress and OnKeyUp of Control by reflection, in the order
    ''' of a real keystroke. Invoke dispatches virtually, so the textbox's own handlers run without
    ''' any window message.
    ''' </summary>
    Private Sub Teclear(ByVal c As Control, ByVal Tecla As Keys, ByVal Pulsacion As KeyPressEventArgs)
        Dim Llamar = Sub(Nombre As String, Args As EventArgs) GetType(Control).GetMethod(Nombre, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {Args})
        Llamar("OnKeyDown", New KeyEventArgs(Tecla))
        Llamar("OnKeyPress", Pulsacion)
        Llamar("OnKeyUp", New KeyEventArgs(Tecla))
    End Sub

    <Fact>
    Public Sub AsociarExtensionRegistraElVerbo()
        ' Registers the extension under the current user: ".cube" points to the PELRAVEL class,
        ' and its open verb gets a command line.
        FenreZo.AsociarExtension("cube", "/opt/FenreZo.exe", "PELRAVEL", "open", "PELRAVEL CUBE")
        Using Clases As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes")
            Assert.Equal("PELRAVEL", Clases.OpenSubKey(".cube").GetValue(""))
            ' The executable and the %1 placeholder are each wrapped in double quotes, which VB
            ' writes doubled inside the literal.
            Assert.Equal("""/opt/FenreZo.exe"" ""%1""", Clases.OpenSubKey("PELRAVEL\shell\open\command").GetValue(""))
        End Using
    End Sub

    <Fact>
    Public Sub InformacionMuestraElPuesto()
        ' Set inside the dialog handler and read after EnUI returns.
        Dim Puesto As String = ""
        EnUI(Sub()
                 FenreZo.CalcularClaves()
                 Informes().BtnInf.PerformClick()
                 Informes().Close()
             End Sub, New Action(Of Form)(Sub(d)
                                             Puesto = CType(d, FenreZo.frmPass).TxPuesto.Text
                                             d.Close()
                                         End Sub))
        Assert.Empty(Mensajes)
        ' The information dialog shows KeySeed as the workstation number.
        Assert.Equal(FenreZo.KeySeed, Puesto)
    End Sub

    <Fact>
    Public Sub AbrirCuboAñadePestañaSeleccionada()
        EnUI(Sub()
                 Dim Archivo As String = AbrirMuestra()
                 Dim f As FenreZo.frmInformes = Informes()
                 Assert.Equal("cubo.cube", f.FatTabCnt.SelectedItem.Caption)
                 ' The caption holds only the file name, while Tag keeps the full path returned by
                 ' AbrirMuestra.
                 Assert.Equal(Archivo, f.FatTabCnt.SelectedItem.Tag)
                 Assert.IsType(Of ContourComponents.OLAP.ContourGrid)(f.FatTabCnt.SelectedItem.Controls(0))
                 Assert.True(f.BtnSave.Enabled)
                 Assert.True(f.FatTabCnt.Visible)
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub InformesAbreAlCargarElCuboEntregado()
        EnUI(Sub()
                 Dim Archivo As String = IO.Path.Combine(Carpeta(), "entregado.cube")
                 ' The embedded sample cube is written to disk and its path saved in FicheroCubo
                 ' before the form exists, so the cube is opened while the form loads.
                 File.WriteAllBytes(Archivo, Global.FenreZo.My.Resources.cubo)
                 SaveSetting("Visualizer", "Entorno", "FicheroCubo", Archivo)
                 Dim f As FenreZo.frmInformes = Informes()
                 Assert.Equal("entregado.cube", f.FatTabCnt.SelectedItem.Caption)
                 ' "NO EXISTE" as the default separates a missing value from one cleared to an
                 ' empty string.
                 Assert.Equal("", GetSetting("Visualizer", "Entorno", "FicheroCubo", "NO EXISTE"))
                 Assert.Equal("SI", GetSetting("Visualizer", "Entorno", "ComprobacionInicial", "NO EXISTE"))
                 f.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub FicheroCuboSeAbreUnaVezAlTomarElFoco()
        EnUI(Sub()
                 Dim Archivo As String = AbrirMuestra()
                 Dim f As FenreZo.frmInformes = Informes()
                 Dim Antes As Integer = f.FatTabCnt.Items.Count
                 SaveSetting("Visualizer", "Entorno", "FicheroCubo", Archivo)
                 ' The second call adds no tab because the first one empties FicheroCubo.
                 f.CubeGotFocus()
                 f.CubeGotFocus()
                 Assert.Equal(Antes + 1, f.FatTabCnt.Items.Count)
                 Assert.Equal("", GetSetting("Visualizer", "Entorno", "FicheroCubo", "NO EXISTE"))
                 f.Close()
             End Sub)
    End Sub
End Class
