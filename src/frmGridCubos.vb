Public Class frmGridCubos

    Private Servidor As String

    ''' <summary>
    ''' Lee la lista de cubos publicada en el servidor de cubos (setting ServidorCubos).
    ''' </summary>
    Private Sub frmGridCubos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Servidor = GetSetting("Visualizer", "Entorno", "ServidorCubos", "http://localhost:8000/cubos.xml")
        Try
            Dim Lista As New DataSet
            Lista.ReadXml(Servidor)
            GridCubos.DataSource = Lista.Tables(0)
        Catch ex As Exception
            GridCubos.DataSource = Nothing
            MessageBox.Show("No se puede leer la lista de cubos del servidor " & Servidor & vbCrLf & ex.Message, "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Abre el cubo seleccionado con su dirección http y su nombre como título de la pestaña.
    ''' </summary>
    Private Sub BtAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAbrir.Click, GridCubos.CellDoubleClick
        If GridCubos.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim Fila As DataRowView = CType(GridCubos.CurrentRow.DataBoundItem, DataRowView)
        Dim Direccion As String = New Uri(New Uri(Servidor), Fila("Direccion").ToString).ToString
        Try
            AbrirCubo(Direccion, Fila("Nombre").ToString, True)
            Close()
        Catch ex As Exception
            MessageBox.Show("Error abriendo el cubo " & Direccion & vbCrLf & ex.Message, "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
