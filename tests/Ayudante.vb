<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' Ayudante de las pruebas: un hilo de interfaz propio donde corren todas, y respuestas a los
''' diálogos modales (mensajes, diálogos de fichero y formularios) en el orden en que salen.
''' </summary>
Public Module Ayudante
    Private Anfitrion As Form
    Private ReadOnly Respuestas As New Queue(Of Object)
    Private FalloRespuesta As Exception
    ''' <summary>Textos de los mensajes mostrados desde la última llamada a EnUI.</summary>
    Public ReadOnly Mensajes As New List(Of String)

    ''' <summary>
    ''' Corre la acción en el hilo de interfaz. Cada respuesta contesta un diálogo modal: un texto
    ''' es el botón de un mensaje o la ruta de un diálogo de fichero; una Action(Of Form) recibe el
    ''' formulario. Sin respuesta, un mensaje se acepta y cualquier otro diálogo se cierra.
    ''' </summary>
    Public Sub EnUI(ByVal Accion As Action, ByVal ParamArray Contestar() As Object)
        If Anfitrion Is Nothing Then
            Dim Listo As New Threading.ManualResetEvent(False)
            Dim Hilo As New Threading.Thread(Sub()
                                                 Anfitrion = New Form
                                                 Dim h As IntPtr = Anfitrion.Handle
                                                 Dim Reloj As New Timer With {.Interval = 150}
                                                 AddHandler Reloj.Tick, AddressOf Responder
                                                 Reloj.Start()
                                                 Listo.Set()
                                                 Application.Run()
                                             End Sub)
            Hilo.SetApartmentState(Threading.ApartmentState.STA)
            Hilo.IsBackground = True
            Hilo.Start()
            Listo.WaitOne()
        End If
        Dim Fallo As Exception = Nothing
        Anfitrion.Invoke(Sub()
                             Mensajes.Clear()
                             Respuestas.Clear()
                             For Each r As Object In Contestar
                                 Respuestas.Enqueue(r)
                             Next
                             FalloRespuesta = Nothing
                             Try
                                 Accion()
                             Catch ex As Exception
                                 Fallo = ex
                             End Try
                             If FalloRespuesta IsNot Nothing Then Fallo = FalloRespuesta
                         End Sub)
        If Fallo IsNot Nothing Then
            Throw New Exception(Fallo.ToString, Fallo)
        End If
    End Sub

    Private Sub Responder(ByVal sender As Object, ByVal e As EventArgs)
        ' El diálogo más reciente es el último de la lista.
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim f As Form = Application.OpenForms(i)
            If f.Modal AndAlso f.Visible Then
                Dim r As Object = If(Respuestas.Count > 0, Respuestas.Dequeue(), Nothing)
                Dim Botones As List(Of Button) = Controles(Of Button)(f)
                If TypeOf r Is Action(Of Form) Then
                    Try
                        CType(r, Action(Of Form))(f)
                    Catch ex As Exception
                        FalloRespuesta = ex
                        f.Close()
                    End Try
                ElseIf f.GetType.Name = "MessageBoxForm" Then
                    Mensajes.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                    Botones.Find(Function(b) r Is Nothing OrElse b.Text = CStr(r)).PerformClick()
                ElseIf f.GetType.Name = "DialogForm" AndAlso r IsNot Nothing Then
                    Controles(Of ComboBox)(f).Find(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = CStr(r)
                    Botones.Find(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                Else
                    f.Close()
                End If
                Exit For
            End If
        Next
    End Sub

    Public Function Controles(Of T As Control)(ByVal Padre As Control) As List(Of T)
        Dim Lista As New List(Of T)
        For Each c As Control In Padre.Controls
            If TypeOf c Is T Then Lista.Add(CType(c, T))
            Lista.AddRange(Controles(Of T)(c))
        Next
        Return Lista
    End Function
End Module

''' <summary>
''' Accesos de las pruebas al programa tal como él mismo se une.
''' </summary>
Public Module Programa
    ''' <summary>frmInformes por su instancia predeterminada, mostrado.</summary>
    Public Function Informes() As FenreZo.frmInformes
        Dim f As FenreZo.frmInformes = Global.FenreZo.My.MyProject.Forms.frmInformes
        f.Show()
        Return f
    End Function

    ''' <summary>Escribe el cubo de ejemplo en una carpeta nueva y lo abre con AbrirCubo.</summary>
    Public Function AbrirMuestra() As String
        Dim Archivo As String = IO.Path.Combine(Carpeta(), "cubo.cube")
        File.WriteAllBytes(Archivo, Global.FenreZo.My.Resources.cubo)
        Informes()
        FenreZo.AbrirCubo(Archivo, , True)
        Return Archivo
    End Function

    Public Function Carpeta() As String
        Dim c As String = IO.Path.Combine(IO.Path.GetTempPath(), "fenrezo", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(c)
        Return c
    End Function

    ''' <summary>Sin informes abiertos: los botones de informe deshabilitados y la tira oculta.</summary>
    Public Sub SinInformes(ByVal f As FenreZo.frmInformes)
        For Each b As DevExpress.XtraBars.BarItem In {f.BtnExcel, f.BtnSave, f.BtnPrint, f.BtnRotate, f.BtnCollapse, f.BtnExpand, f.BtnOrdenarAbajo, f.BtnOrdenDer, f.BtnQuitarOrden, f.BtnJustificar, f.BtnFooter, f.BtnGraphics, f.BtnHtml, f.BtnWord, f.Btnpdf, f.BtnEmail, f.BtnFormat, f.BtnFilters}
            Assert.False(b.Enabled, b.Name)
        Next
        Assert.False(f.FatTabCnt.Visible)
    End Sub

    ''' <summary>Filas de un cubo (el de ejemplo si no se da), de un año si se da, leídas aparte con un DataSet.</summary>
    Public Function Filas(Optional ByVal Cubo As Byte() = Nothing, Optional ByVal Año As String = Nothing) As List(Of DataRow)
        Dim ds As New DataSet
        ds.ReadXml(New MemoryStream(If(Cubo, Global.FenreZo.My.Resources.cubo)))
        Return ds.Tables("Row").Rows.Cast(Of DataRow).Where(Function(r) Año Is Nothing OrElse CStr(r("Año")) = Año).ToList
    End Function

    ''' <summary>La rejilla de la pestaña seleccionada.</summary>
    Public Function Rejilla() As ContourComponents.OLAP.ContourGrid
        Return CType(Informes().FatTabCnt.SelectedItem.Controls(0), ContourComponents.OLAP.ContourGrid)
    End Function
End Module
