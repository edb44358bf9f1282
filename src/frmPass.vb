' Sets up the startup environment and checks registration before showing the reports form. On load
' it records the executable path, shows the version and key fields, makes sure a temp folder
' exists under My Documents, and applies the saved skin, saving a default the first time. If the
' form was not opened from the reports form and the stored key matches the needed one, it writes
' the embedded cube resource to disk, opens it, registers the cube extension, shows the reports
' form and opens any cube passed on the command line. Otherwise the user types a digits-only key,
' which is checked on each key release against a value derived from the seed.
Imports System.IO
Public Class frmPass

    ''' <summary>
    ''' Set in KeyDown and read in the KeyPress that follows for the same key, so a non-digit
    ''' character is swallowed before it reaches the box.
    ''' </summary>
    Dim nonNumberEntered As Boolean = False
    ''' <summary>
    ''' When True, load only does the shared display and theme setup and skips both the auto-open
    ''' path and enabling the key box.
    ''' </summary>
    Public ShowFromInformes As Boolean = False

    Private Sub frmPass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SaveSetting("Visualizer", "Entorno", "ExecutablePath", Application.ExecutablePath)
            Me.Show()
            TxtVersion.Text = "Ver. " & Application.ProductVersion
            TxPuesto.Text = KeySeed
            TxValidacion.Text = KeyReg
            Path = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\PELRAVEL\FenreZo\"
            PathTemp = Path & "temp\"
            If Not My.Computer.FileSystem.DirectoryExists(PathTemp) Then
                My.Computer.FileSystem.CreateDirectory(PathTemp)
            End If
            Tema = GetSetting("Visualizer", "Inicio", "Tema", "SinTema")
            If Tema = "SinTema" Then
                Tema = "DevExpress Style"
                SaveSetting("Visualizer", "Inicio", "Tema", "DevExpress Style")
            End If
            DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(Tema)
            If ShowFromInformes = False Then
                If KeyReg = KeyNeed Then
                    Espera(2)
                    ' Create or overwrite the file.
                    Dim filename As String = Path & "cubo.cube"
                    Dim fs As FileStream = _
                                           New FileStream(filename, FileMode.Create, FileAccess.Write)
                    fs.Write(My.Resources.cubo, 0, My.Resources.cubo.Length)
                    fs.Close()
                    With frmInformes
                        'Crea el objeto con la pestaña
                        Tab = New FarsiLibrary.Win.FATabStripItem(filename, Nothing)
                        AbrirCubo(filename, , False)
                        'Vuelve a eliminarla
                        .FatTabCnt.Items.Remove(Tab)
                    End With
                    Dim sExePath As String = Application.ExecutablePath
                    'Registrar extension -> solo debe hacerlo la primera vez
                    Try
                        AsociarExtension("cube", sExePath, "PELRAVEL", "open", "PELRAVEL CUBE")
                    Catch ex As Exception
                    End Try
                    frmInformes.Show()
                    ' Close does not stop this handler, so the command-line cube below is still
                    ' opened.
                    Close()
                    'Abrir archivo si se le pasa por parametro
                    If My.Application.CommandLineArgs.Count > 0 Then
                        ' Only the first argument is used, and only its text before the first
                        ' comma, e.g. "a.cube,x" opens "a.cube".
                        Dim PARAMETROS() As String = Split(My.Application.CommandLineArgs.Item(0).ToString, ",")
                        AbrirCubo(PARAMETROS(0).ToString, , True)
                    End If
                Else
                    With TxValidacion
                        .Enabled = True
                        .Focus()
                    End With
                End If
            End If
        Catch ex As Exception
            ' Any error in the setup above is shown in a warning box.
            MessageBox.Show("Error abriendo aplicación." & vbNewLine + ex.Message, "PELRAVEL Visualizer " & Application.ProductVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub TxValidacion_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxValidacion.KeyDown
        nonNumberEntered = False
        ' Backspace is allowed along with the top-row and keypad digits, and every other key sets
        ' the flag.
        If Not ((e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9) Or (e.KeyCode >= Keys.NumPad0 AndAlso e.KeyCode <= Keys.NumPad9)) Then
            If e.KeyCode <> Keys.Back Then
                nonNumberEntered = True
            End If
        End If
    End Sub

    Private Sub TxtValidacion_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxValidacion.KeyPress
        If nonNumberEntered = True Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxValidacion_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxValidacion.KeyUp
        If TxValidacion.Text = "" Then
            Exit Sub
        End If
        Dim Z As Long
        ' TxPuesto must hold at least nine comma-separated integers, or the indexing or CInt calls
        ' raise an exception.
        Dim Znum() As String = Split(TxPuesto.Text, ",")
        '(fila+col+nsubcat)*(Macrocat+subcat+concept)*(canal+tipo+fecha)
        Z = ((CInt(Znum(0)) + CInt(Znum(2)) + CInt(Znum(4))) * (CInt(Znum(1)) + CInt(Znum(3)) + CInt(Znum(5))) * (CInt(Znum(6)) + CInt(Znum(7)) + CInt(Znum(8)))) ^ 2
        If Z = TxValidacion.Text Then
            With TxValidacion
                ' Disabling and narrowing the box fixes the accepted key and makes room for the OK
                ' button.
                .Enabled = False
                .Width = 70
            End With
            BtOk.Visible = True
        End If
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        ' The accepted key is saved in the registry settings under Inicio/KeyNeed.
        SaveSetting("Visualizer", "Inicio", "KeyNeed", TxValidacion.Text)
        frmInformes.Show()
        Me.Close()
    End Sub

End Class
