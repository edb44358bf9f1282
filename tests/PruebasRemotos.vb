''' <summary>
''' Cubos remotos: frmGridCubos lista los cubos del servidor de cubos y abre el elegido.
''' </summary>
Public Class PruebasRemotos

    <Fact>
    Public Sub ListaYAbreUnCuboDelServidor()
        Dim Puerto As Integer = PuertoLibre()
        ' The stub server folder sits four levels above the test output directory.
        Dim Carpeta As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "servidor"))
        ' Serves that folder over HTTP on loopback only, with python3's http.server on the chosen
        ' port. Stderr is redirected so its request log stays out of the test output.
        Dim Servidor As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server --bind 127.0.0.1 " & Puerto & " --directory """ & Carpeta & """") With {.UseShellExecute = False, .RedirectStandardError = True})
        Try
            Dim Direccion As String = "http://127.0.0.1:" & Puerto & "/"
            Dim Espera As Stopwatch = Stopwatch.StartNew
            ' Polls every 200 ms until cubos.xml downloads or 20 seconds pass. After a timeout the
            ' test still goes on and fails at the assertions.
            Do Until Responde(Direccion & "cubos.xml") OrElse Espera.Elapsed.TotalSeconds > 20
                Threading.Thread.Sleep(200)
            Loop
            SaveSetting("Visualizer", "Entorno", "ServidorCubos", Direccion & "cubos.xml")
            EnUI(Sub()
                     Dim f As FenreZo.frmInformes = Informes()
                     f.BtnTelf.PerformClick()
                     Dim g As ContourComponents.OLAP.ContourGrid = Rejilla()
                     Assert.Equal("Ventas por zona", f.FatTabCnt.SelectedItem.Caption)
                     ' Tag holds the absolute URL of the cube on the server.
                     Assert.Equal(Direccion & "ventas.cube", f.FatTabCnt.SelectedItem.Tag)
                     ' Gran total de Ventas: la suma de las ocho filas del cubo del servidor.
                     Dim Total As Double = 0
                     For i As Integer = 1 To 8
                         ' Row i holds i*100+7, so the eight rows total 3600+56 = 3656.
                         Total += i * 100 + 7
                     Next
                     ' The last section on both axes is the grand-total cell, read for the first
                     ' visible fact.
                     Assert.Equal(Total, g.View.Cell(g.View.HorizontalAxis.Length - 1, g.View.VerticalAxis.Length - 1).GetValue(g.View.VisibleFacts(0)).Value)
                     f.Close()
                 End Sub, New Action(Of Form)(Sub(d)
                                                 Dim Lista As DataGridView = CType(d, FenreZo.frmGridCubos).GridCubos
                                                 Assert.Equal(1, Lista.Rows.Count)
                                                 Assert.Equal("Ventas por zona", Lista.Rows(0).Cells("Nombre").Value)
                                                 ' The handler checks the list holds only the served
                                                 ' cube and opens it, which returns control to
                                                 ' BtnTelf.
                                                 CType(d, FenreZo.frmGridCubos).BtAbrir.PerformClick()
                                             End Sub))
            Assert.Empty(Mensajes)
        Finally
            ' Runs in Finally so the server process is stopped even when an assertion fails.
            Servidor.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub SinServidorAvisaYElDialogoSigueAbierto()
        ' The port was just released, so nothing listens there and reading the list fails.
        SaveSetting("Visualizer", "Entorno", "ServidorCubos", "http://127.0.0.1:" & PuertoLibre() & "/cubos.xml")
        Dim SigueAbierto As Boolean
        EnUI(Sub()
                 Dim f As FenreZo.frmInformes = Informes()
                 f.BtnTelf.PerformClick()
                 f.Close()
             End Sub, "OK", New Action(Of Form)(Sub(d)
                                                    ' The dialog must still be shown and usable after
                                                    ' the failed read. It is then closed by hand.
                                                    SigueAbierto = d.Visible AndAlso d.Enabled
                                                    d.Close()
                                                End Sub))
        Assert.True(SigueAbierto)
        Assert.Single(Mensajes)
        ' The single message must start with this text.
        Assert.StartsWith("No se puede leer la lista de cubos", Mensajes(0))
    End Sub

    Private Function PuertoLibre() As Integer
        ' Port 0 lets the system pick a free port. Stopping the listener releases it, but another
        ' process could take it before it is used.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        PuertoLibre = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>
    ''' Returns True only if the whole download succeeds. Any exception gives False.
    ''' </summary>
    Private Function Responde(ByVal Url As String) As Boolean
        Try
            Using c As New Net.WebClient
                c.DownloadString(Url)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
