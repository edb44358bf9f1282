Imports ContourComponents.OLAP
Imports FarsiLibrary.Win
Imports Microsoft.Win32

Public Module Principal
    ''' <summary>
    ''' Número de pestañas abiertas desde el inicio.
    ''' </summary>
    Public IdPest As Integer

    ''' <summary>
    ''' Calcula el código del puesto (KeySeed), la clave que ese código necesita (KeyNeed) y la
    ''' clave registrada (KeyReg).
    ''' </summary>
    Public Sub CalcularClaves()
        Dim Semilla As String = Environment.MachineName & Environment.UserName
        Dim Znum(8) As String
        Dim n As Integer
        ' Nueve números entre 1 y 99 sacados del nombre del equipo y del usuario.
        For i As Integer = 0 To 8
            n = i
            For Each c As Char In Semilla
                n = (n * 31 + AscW(c) * (i + 1)) Mod 997
            Next
            Znum(i) = CStr(n Mod 99 + 1)
        Next
        KeySeed = Join(Znum, ",")
        ' La misma fórmula que comprueba frmPass.TxValidacion_KeyUp.
        KeyNeed = ((CInt(Znum(0)) + CInt(Znum(2)) + CInt(Znum(4))) * (CInt(Znum(1)) + CInt(Znum(3)) + CInt(Znum(5))) * (CInt(Znum(6)) + CInt(Znum(7)) + CInt(Znum(8)))) ^ 2
        KeyReg = CLng(Val(GetSetting("Visualizer", "Inicio", "KeyNeed", "0")))
    End Sub

    ''' <summary>
    ''' Abre un cubo (ruta o dirección http) en una pestaña nueva de frmInformes. El título de la
    ''' pestaña es Titulo o, si va vacío, el nombre del fichero.
    ''' </summary>
    Public Sub AbrirCubo(ByVal Archivo As String, Optional ByVal Titulo As String = "", Optional ByVal Mostrar As Boolean = True)
        Dim Cgrid As ContourGrid = CType(CType(MicroCube.LoadCube(Archivo).Cube.Slices(0).Views(0), GridView).Client, ContourGrid)
        If Titulo = "" Then
            Titulo = System.IO.Path.GetFileName(Archivo)
        End If
        Tab = New FATabStripItem(Titulo, Nothing)
        With frmInformes
            .CrearCgrid(Cgrid)
            .AplicarTemaAlCubo(Cgrid, Tab)
            Cgrid.Dock = DockStyle.Fill
            Tab.Controls.Add(Cgrid)
            ' La pestaña guarda el origen de los datos: BtnAbrirFormato vuelve a enlazarlos desde aquí.
            Tab.Tag = Archivo
            IdPest += 1
            .FatTabCnt.AddTab(Tab, Mostrar)
            .HabilitarBotones(True)
        End With
        ' Un cubo pasado en FicheroCubo se abre una sola vez.
        If Archivo = GetSetting("Visualizer", "Entorno", "FicheroCubo", "") Then
            SaveSetting("Visualizer", "Entorno", "FicheroCubo", "")
        End If
    End Sub

    ''' <summary>
    ''' Registra la extensión para el usuario actual: el verbo abre el fichero con el programa.
    ''' </summary>
    Public Sub AsociarExtension(ByVal Extension As String, ByVal RutaExe As String, ByVal ProgId As String, ByVal Verbo As String, ByVal Descripcion As String)
        Dim Clases As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes")
        Clases.CreateSubKey("." & Extension).SetValue("", ProgId)
        Clases.CreateSubKey(ProgId).SetValue("", Descripcion)
        Clases.CreateSubKey(ProgId & "\shell\" & Verbo & "\command").SetValue("", """" & RutaExe & """ ""%1""")
        Clases.Close()
    End Sub

    ''' <summary>
    ''' Prepara un correo con Outlook y le adjunta el fichero; lo muestra (Mostrar) o lo envía.
    ''' </summary>
    Public Sub SendMail(ByVal Para As String, ByVal CC As String, ByVal CCO As String, ByVal Asunto As String, ByVal Cuerpo As String, ByVal Adjunto As String, ByVal Mostrar As Boolean)
        Try
            Dim Outlook As Object = CreateObject("Outlook.Application")
            Dim Correo As Object = Outlook.CreateItem(0)
            Correo.To = Para
            Correo.CC = CC
            Correo.BCC = CCO
            Correo.Subject = Asunto
            Correo.Body = Cuerpo
            If Adjunto <> "" Then
                Correo.Attachments.Add(Adjunto)
            End If
            If Mostrar Then
                Correo.Display()
            Else
                Correo.Send()
            End If
        Catch ex As Exception
            MessageBox.Show("Error enviando el correo: " & vbCrLf & ex.Message, "PELRAVEL Visualizer", MessageBoxButtons.OK)
        End Try
    End Sub
End Module
