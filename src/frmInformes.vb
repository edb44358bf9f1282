' Implements the report window: a tab strip whose tabs each host one ContourComponents OLAP grid,
' plus a DevExpress toolbar whose handlers act on the grid in the selected tab. Grid handlers read
' the selected tab, return without acting when it is the "Help" tab, and cast the tab's first
' control to ContourGrid before styling, sorting, exporting, printing, saving or mailing it.
' Themes change the shared skin and then recolor each visible grid. On load, settings stored
' through GetSetting/SaveSetting decide whether to adjust the Windows compatibility-layer registry
' entry for this executable before a cube is opened. Focus events reopen the cube file named in
' the FicheroCubo setting.
Imports System.Windows.Forms
Imports FarsiLibrary.Win
Imports System
Imports ContourComponents
Imports ContourComponents.OLAP
Imports System.Drawing
Imports System.Data
Imports Microsoft.Win32

''' <summary>
''' Each tab other than the one captioned "Help" is expected to hold its ContourGrid as Controls(0);
''' the toolbar handlers depend on that when they cast.
''' </summary>
Public Class frmInformes
    Private SwapChk As Boolean
    Private JustChk As Boolean
    Private ArchivoTab() As String

    ''' <summary>
    ''' FormClosing is wired here with AddHandler because its handler has no Handles clause; without
    ''' this line UltimoError would not be written on close.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Me.FormClosing, AddressOf frmInformes_FormClosing
    End Sub

#Region "Botonera"
    Private Sub BtnCubeAlternar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRotate.ItemClick
        ' The "Help" tab hosts a WebBrowser, so casting its first control to ContourGrid would
        ' fail; each grid handler checks the caption before the cast.
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)
            ' SwapChk is one flag for the whole form, so it first takes this grid's own Transposed
            ' state and the value applied is its opposite.
            SwapChk = Cgrid.View.Transposed
            If SwapChk = False Then
                SwapChk = True
            ElseIf SwapChk = True Then
                SwapChk = False
            End If
            Cgrid.View.Transposed = SwapChk
        End If
    End Sub

    ''' <summary>
    ''' Collapses both axes to their top level, touching an axis only when it has dimensions on it.
    ''' </summary>
    Private Sub BtnCubeComprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCollapse.ItemClick
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)
            If Cgrid.View.HorizontalAxis.Dims.Count > 0 Then
                Cgrid.View.HorizontalAxis.DrillDownLevel = 0
            End If
            If Cgrid.View.VerticalAxis.Dims.Count > 0 Then
                Cgrid.View.VerticalAxis.DrillDownLevel = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expands each axis to its deepest level, which is Width - 1; an axis of width 3 gets
    ''' DrillDownLevel 2.
    ''' </summary>
    Private Sub BtnCubeExpandir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExpand.ItemClick
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

            Cgrid.View.HorizontalAxis.DrillDownLevel = Cgrid.View.HorizontalAxis.Width - 1
            Cgrid.View.VerticalAxis.DrillDownLevel = Cgrid.View.VerticalAxis.Width - 1

        End If
    End Sub

    ''' <summary>
    ''' Sorts along the horizontal axis using the fact value in the grid's current cell as the key.
    ''' </summary>
    Private Sub BtnCubeOrdabajo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOrdenarAbajo.ItemClick

        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

            Dim CurCol As Long = Cgrid.CurrentCell.Col
            Dim CurRow As Long = Cgrid.CurrentCell.Row

            Cgrid.SortByFact(ContourComponents.OLAP.DimAxis.HorizontalAxis, CurCol, CurRow)
        End If
    End Sub

    ''' <summary>
    ''' Same as the horizontal sort, but along the vertical axis.
    ''' </summary>
    Private Sub BtnCubeOrdderecha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOrdenDer.ItemClick
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

            Dim CurCol As Long = Cgrid.CurrentCell.Col
            Dim CurRow As Long = Cgrid.CurrentCell.Row

            Cgrid.SortByFact(ContourComponents.OLAP.DimAxis.VerticalAxis, CurCol, CurRow)
        End If
    End Sub

    ''' <summary>
    ''' Removes fact sorting from both axes, undoing either sort button.
    ''' </summary>
    Private Sub BtnCubeSinOrden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuitarOrden.ItemClick
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

            Cgrid.View.CancelFactSorting(ContourComponents.OLAP.DimAxis.VerticalAxis)
            Cgrid.View.CancelFactSorting(ContourComponents.OLAP.DimAxis.HorizontalAxis)
        End If
    End Sub

    Private Sub BtnCubeJustificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnJustificar.ItemClick
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

            ' JustChk is shared by all tabs in the same way as SwapChk, so it first takes this grid's
            ' own WordWrap.
            JustChk = Cgrid.WordWrap
            If JustChk = False Then
                JustChk = True
            ElseIf JustChk = True Then
                JustChk = False
            End If
            Cgrid.WordWrap = JustChk
        End If
    End Sub

    ''' <summary>
    ''' Prints the selected grid; the footer goes into the print only while it is visible on screen,
    ''' and the header never does.
    ''' </summary>
    Private Sub BtnCubeImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.ItemClick
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

            If Cgrid.Footer.Visible = True Then
                Cgrid.Footer.UseOnExport = True
            Else : Cgrid.Footer.UseOnExport = False
            End If
            CType(Cgrid.Header, ContourComponents.OLAP.FooterSettings).UseOnExport = False

            ' CrearCgrid hides the title, so it is shown only for the print call and hidden again
            ' afterwards.
            Cgrid.TitleSettings.Visible = True
            ContourComponents.OLAP.ContourPrintReport.Print(Cgrid, OLAP.PrintReportFlags.All)
            Cgrid.TitleSettings.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Saves the selected grid's whole cube to a .cube file chosen by the user; an error is shown
    ''' in a message box and the wait cursor is reset.
    ''' </summary>
    Private Sub BtnCubeGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.ItemClick
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then
        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

            Dim saveFile As New SaveFileDialog
            saveFile.DefaultExt = "cube"
            saveFile.Filter = "Cube files (*.cube)|*.cube"
            saveFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

            Dim SRes As DialogResult = saveFile.ShowDialog()
            If SRes = Windows.Forms.DialogResult.OK Then
                Dim fileNameToSave As String = saveFile.FileName

                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Try
                    MicroCube.SaveCube(Cgrid.View.Cube, fileNameToSave)

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "PELRAVEL Visualizer")
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                End Try
                System.Windows.Forms.Cursor.Current = Cursors.Default

            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a .cube file and hands the path to AbrirCubo; errors from the dialog or
    ''' the open are shown as a message.
    ''' </summary>
    Private Sub BtnCubeAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAbrir.ItemClick
        Dim openFileDialog1 As New OpenFileDialog()

        Try
            openFileDialog1.DefaultExt = "cube"
            openFileDialog1.Filter = "Cube files (*.cube)|*.cube"
            openFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            Dim SRes As DialogResult = openFileDialog1.ShowDialog()

            If SRes = Windows.Forms.DialogResult.OK Then
                AbrirCubo(openFileDialog1.FileName, "", True)
            Else
                openFileDialog1.Dispose()
            End If

        Catch Err As Exception
            MsgBox(Err.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Shared handler for the six chart buttons; the chart kind is chosen by the clicked item's
    ''' caption text, so each Case string must match a caption exactly, accents and trailing period
    ''' included.
    ''' </summary>
    Private Sub CmenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLines.ItemClick, _
        BtnRadio.ItemClick, BtnArea.ItemClick, BtnVolume.ItemClick, BtnBars.ItemClick, BtnPies.ItemClick

        Dim idGraf As Integer
        Dim TipoGraph As Global.ChartFX.WinForms.Gallery
        Dim tipoRadio As Integer

        ' For example "Barras." gives idGraf 2 with Gallery.Bar and goes to Generar_Grafico, while
        ' "Por diferencias de área." gives idGraf 5 with tipoRadio 2 and goes to Grafico_burbuja.
        Select Case CType(e, DevExpress.XtraBars.ItemClickEventArgs).Item.Caption

            Case "Líneas."
                idGraf = 1
                TipoGraph = Global.ChartFX.WinForms.Gallery.Lines
            Case "Barras."
                idGraf = 2
                TipoGraph = Global.ChartFX.WinForms.Gallery.Bar
            Case "Tártas."
                idGraf = 3
                TipoGraph = Global.ChartFX.WinForms.Gallery.Pie
            Case "Por diferencias de radio."
                idGraf = 4
                tipoRadio = 1
            Case "Por diferencias de área."
                idGraf = 5
                tipoRadio = 2
            Case "Por diferencias de volumen."
                idGraf = 6
                tipoRadio = 3
            ' An unknown caption leaves before the selected tab is read, so nothing is drawn.
            Case Else
                Exit Sub
        End Select

        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then
            Exit Sub
        End If
        Dim Cgrid As ContourGrid
        Cgrid = CType(Tab.Controls.Item(0), ContourGrid)
        ' Cases 1 to 3 pass TipoGraph and cases 4 to 6 pass tipoRadio; each path only uses the
        ' variable its own Case set.
        Select Case idGraf
            Case 1, 2, 3  'Gráfico de lineas, barras o Tártas
                Generar_Grafico(Cgrid, Tab.Caption, TipoGraph)
                FrmChartFx.Focus()

            Case 4, 5, 6  'Gráfico de Burbujas
                Grafico_burbuja(Cgrid, Tab.Caption, tipoRadio)
                FrmChartFx.Focus()

        End Select
    End Sub


    ''' <summary>
    ''' Toggles the footer; its font is set to bold Calibri each time it is made visible.
    ''' </summary>
    Private Sub BtnCubePiePagina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFooter.ItemClick
        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        If Tab.Caption = "Help" Then

        Else
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)
            If Cgrid.Footer.Visible = False Then

                CType(Cgrid.Footer, ContourComponents.OLAP.GridElementStyle).Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Cgrid.Footer.Visible = True
            Else
                Cgrid.Footer.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exports the selected grid through ExportCube with code 3 and the HTML format; the message
    ''' appears only when archivo comes back non-empty.
    ''' </summary>
    Private Sub BtnCubeHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHtml.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then

        Else
            Dim archivo As String = ""
            ' archivo stays empty when the export is cancelled or fails.
            ExportCube(3, GridExportFormat.HTML, False, archivo)
            If archivo <> "" Then MessageBox.Show("Proceso de exportación completado." _
            , "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Uses ExportCube with code 2 and the HTML format, and reports completion under the same
    ''' non-empty archivo rule.
    ''' </summary>
    Private Sub BtnCubeWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWord.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then

        Else
            Dim archivo As String = ""
            ExportCube(2, GridExportFormat.HTML, False, archivo)
            If archivo <> "" Then MessageBox.Show("Proceso de exportación completado." _
            , "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables every grid-dependent toolbar button together and shows or hides the tab
    ''' strip with them.
    ''' </summary>
    Public Sub HabilitarBotones(ByVal Hab As Boolean)
        BtnExcel.Enabled = Hab
        BtnSave.Enabled = Hab
        BtnPrint.Enabled = Hab
        BtnRotate.Enabled = Hab
        BtnCollapse.Enabled = Hab
        BtnExpand.Enabled = Hab
        BtnOrdenarAbajo.Enabled = Hab
        BtnOrdenDer.Enabled = Hab
        BtnQuitarOrden.Enabled = Hab
        BtnJustificar.Enabled = Hab
        BtnFooter.Enabled = Hab
        BtnGraphics.Enabled = Hab
        BtnHtml.Enabled = Hab
        BtnWord.Enabled = Hab
        Btnpdf.Enabled = Hab
        BtnEmail.Enabled = Hab
        BtnFormat.Enabled = Hab
        BtnFilters.Enabled = Hab
        FatTabCnt.Visible = Hab
    End Sub

    ''' <summary>
    ''' When the tab strip has no controls left, the buttons are disabled and the strip is hidden
    ''' through HabilitarBotones.
    ''' </summary>
    Private Sub FatTabCnt_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles FatTabCnt.ControlRemoved
        If FatTabCnt.Controls.Count < 1 Then
            HabilitarBotones(False)
        End If
    End Sub

    ''' <summary>
    ''' Applies the fixed visual style to a grid and then adjusts the font of each fact in its view.
    ''' </summary>
    Public Sub CrearCgrid(ByRef Cgrid As ContourGrid)

        With Cgrid
            .BackColor = System.Drawing.Color.White
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .DataGridColor = System.Drawing.Color.White
            CType(.DimFilter, ContourComponents.OLAP.GridElementStyle).BackColor = System.Drawing.Color.LightGoldenrodYellow
            CType(.DimFilter, ContourComponents.OLAP.GridElementStyle).Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

            .DimTitleDraggingStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(187, Byte), Integer))
            .DimTitleDraggingStyle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            .DimTitleDraggingStyle.ForeColor = System.Drawing.Color.White
            CType(.DimTitleInactiveStyle, ContourComponents.OLAP.GridElementStyle).BackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(187, Byte), Integer))
            CType(.DimTitleInactiveStyle, ContourComponents.OLAP.GridElementStyle).Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            CType(.DimTitleInactiveStyle, ContourComponents.OLAP.GridElementStyle).ForeColor = System.Drawing.Color.White

            .DimTitleStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(187, Byte), Integer))
            .DimTitleStyle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            .DimTitleStyle.ForeColor = System.Drawing.Color.White

            .DimValueStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(249, Byte), Integer))
            .DimValueStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            .DimValueStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(121, Byte), Integer))

            .FactsHeading.AlwaysVisible = True
            CType(.FactsHeading, ContourComponents.OLAP.GridElementStyle).BackColor = System.Drawing.Color.LightGoldenrodYellow
            CType(.FactsHeading, ContourComponents.OLAP.GridElementStyle).Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            CType(.FactsHeading, ContourComponents.OLAP.GridElementStyle).ForeColor = System.Drawing.Color.Black
            CType(.FactsList, ContourComponents.OLAP.GridElementStyle).BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(4, Byte), Integer))
            CType(.FactsList, ContourComponents.OLAP.GridElementStyle).Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            CType(.FactsList, ContourComponents.OLAP.GridElementStyle).ForeColor = System.Drawing.Color.White
            .FlatStyle = System.Windows.Forms.FlatStyle.Standard
            .FocusRectColor = System.Drawing.Color.White
            .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            CType(.Footer, ContourComponents.OLAP.GridElementStyle).Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            .Footer.UseParentColor = False
            .ForeColor = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(121, Byte), Integer))
            CType(.Header, ContourComponents.OLAP.GridElementStyle).Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            CType(.Header, ContourComponents.OLAP.FooterSettings).UseParentColor = False
            ' DataGridColor and OutsideBarBackColor are set twice in this block; the later
            ' assignments decide the final values.
            .Name = "Cgrid"
            .OutsideBarBackColor = System.Drawing.Color.White
            .TabIndex = 2
            .TitleSettings.Visible = False
            .TitleSettings.Alignment = System.Windows.Forms.HorizontalAlignment.Center
            CType(.TitleSettings, ContourComponents.OLAP.GridElementStyle).BackColor = System.Drawing.Color.DarkSlateGray
            CType(.TitleSettings, ContourComponents.OLAP.GridElementStyle).Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            CType(.TitleSettings, ContourComponents.OLAP.GridElementStyle).ForeColor = System.Drawing.Color.White
            .DataGridColor = System.Drawing.Color.LightGray
            .OutsideBarBackColor = System.Drawing.Color.White
            .UnusedDataAreaColor = System.Drawing.Color.White

            ' Facts are handled late-bound through Object, so appearance, fontsize, fontname and
            ' name are resolved at run time.
            For Each singfact As Object In .View.Facts
                singfact.appearance.fontsize = 8

                ' The length check guards Substring(0, 5), which throws on names shorter than 5
                ' characters.
                If singfact.name.ToString.Length >= 5 Then

                    ' Names starting with "GRAPH" in any case keep their font at size 8; for
                    ' example "Graph1" stays size 8 with its font unchanged, while "Ventas"
                    ' becomes Arial 8.
                    If singfact.name.ToString.ToUpper.Substring(0, 5) <> "GRAPH" Then
                        singfact.appearance.fontname = "Arial"
                    End If
                Else
                    ' Among names under 5 characters only "GR" in any case gets size 14 and keeps
                    ' its font; others such as "Mes" become Arial 8.
                    If singfact.name.ToString.ToUpper <> "GR" Then
                        singfact.appearance.fontname = "Arial"
                    Else
                        singfact.appearance.fontsize = 14
                    End If
                End If
            Next

        End With


    End Sub

    ''' <summary>
    ''' Runs ExportCubeByPestanas and shows the completion message without checking any result.
    ''' </summary>
    Private Sub BtnCubePestanas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExportPestañas.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then

        Else
            ExportCubeByPestanas()
            MessageBox.Show("Proceso de exportación completado." _
        , "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Writes or deletes a value in the current user's AppCompatFlags\Layers key, where the value
    ''' name is an executable path and the data is the compatibility layer; returns False on any
    ''' exception, including the key being absent.
    ''' </summary>
    Private Function CambiarClave(ByVal nombreClave As String, ByVal nombreApp As String, ByVal CrearoBorrar As Boolean) As Boolean

        Try
            Dim registro As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", True)

            ' Data containing a space is wrapped in quotes unless it already starts with one;
            ' "WINXPSP3", used by the load code, has no space and is written unchanged.
            If Not nombreApp.StartsWith("""") AndAlso nombreApp.IndexOf(" ") > -1 Then
                nombreApp = """" & nombreApp & """"
            End If

            If CrearoBorrar = True Then
                registro.SetValue(nombreClave, nombreApp)
            Else
                registro.DeleteValue(nombreClave)
            End If

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Exports through ExportCube with code 1, the Excel11 format and True.
    ''' </summary>
    Private Sub BtnExportNormal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnExportNormal.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then

        Else
            Dim archivo As String = ""
            ExportCube(1, GridExportFormat.Excel11, True, archivo)
            If archivo <> "" Then MessageBox.Show("Proceso de exportación completado." _
        , "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Exports through ExportSinFormato(1) and always shows the completion message.
    ''' </summary>
    Private Sub BtnExportWoFormat_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnExportWoFormat.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then

        Else
            ExportSinFormato(1)
            MessageBox.Show("Proceso de exportación completado." _
       , "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Opens frmPass modally with ShowFromInformes set and two text boxes disabled; the flag is
    ''' cleared once the dialog closes.
    ''' </summary>
    Private Sub BtnInf_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnInf.ItemClick
        With frmPass
            .ShowFromInformes = True
            .StartPosition = FormStartPosition.CenterParent
            .TxPuesto.Enabled = False
            .TxValidacion.Enabled = False
            .ShowDialog()
            .ShowFromInformes = False
        End With
    End Sub

    Private Sub Btnpdf_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Btnpdf.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then

        Else
            Dim archivo As String = ""
            ExportCube(6, GridExportFormat.PDF, False, archivo)
            If archivo <> "" Then MessageBox.Show("Proceso de exportación completado." _
       , "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Opens the help page in its own tab, reusing the existing "Help" tab if one is among the
    ''' visible items.
    ''' </summary>
    Private Sub BtnHelp_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnHelp.ItemClick
        Dim Ti As FATabStripItem

        For i As Integer = 0 To FatTabCnt.Items.VisibleCount - 1
            Ti = FatTabCnt.Items.Item(i)
            If Ti.Caption = "Help" Then
                FatTabCnt.SelectedItem = Ti
                Ti.Select()
                Exit Sub
            End If

        Next


        Dim webBrowser1 As New System.Windows.Forms.WebBrowser()

        With webBrowser1
            .Dock = DockStyle.Fill
            .Name = "Web1"
            .TabIndex = 0
        End With


        ' Both the caption and the Tag are "Help"; the caption is what every other handler checks.
        Tab = New FATabStripItem("Help", Nothing)

        'Añadimos una pestaña.
        FatTabCnt.AddTab(Tab, True)
        Tab.Controls.Add(webBrowser1)
        IdPest += 1
        Tab.Tag = "Help"

        webBrowser1.Navigate(New Uri("http://help.example/analyzer/"))

        ' The strip is made visible directly because HabilitarBotones(False) may have hidden it
        ' while no cube is open.
        FatTabCnt.Visible = True
    End Sub

    ''' <summary>
    ''' Saves the selected cube to a user-chosen .cube file and then passes that path to SendMail; a
    ''' two-step progress dialog covers the save and the mail step.
    ''' </summary>
    Private Sub BtnEmailCube_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnEmailCube.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then
            Exit Sub
        End If
        Dim Cgrid As ContourGrid
        Dim archivo As String = ""
        Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

        Dim saveFile As New SaveFileDialog
        saveFile.DefaultExt = "cube"
        saveFile.Filter = "Cube files (*.cube)|*.cube"
        saveFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        Dim SRes As DialogResult = saveFile.ShowDialog()
        If SRes = Windows.Forms.DialogResult.OK Then
            Dim fileNameToSave As String = saveFile.FileName

            ' MostrarProgressBar is told 2 steps, matching the two PerformStep calls in this
            ' handler; frmDialog is closed after SendMail.
            MostrarProgressBar("Email", "Guardando informe...", 2)
            PerformStep("Guardando informe...")
            MicroCube.SaveCube(Cgrid.View.Cube, fileNameToSave)
            archivo = fileNameToSave
        Else
            ' A cancelled save sends nothing.
            Exit Sub
        End If

        PerformStep("Abriendo aplicación de email...")
        SendMail("", "", "", "", "", archivo, True)
        frmDialog.Close()
    End Sub

    ''' <summary>
    ''' Exports the selected grid to Excel and passes the resulting archivo to SendMail; archivo
    ''' starts with a non-empty marker, unlike the other export handlers.
    ''' </summary>
    Private Sub BtnEmailExcel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnEmailExcel.ItemClick
        Dim archivo As String = "fileExcelOutlook"

        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then
            Exit Sub
        End If
        MostrarProgressBar("Email", "Guardando informe...", 2)
        PerformStep("Guardando informe...")
        ExportCube(1, GridExportFormat.Excel11, True, archivo)

        Tab = FatTabCnt.SelectedItem
        Dim Cgrid As ContourGrid
        Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

        PerformStep("Abriendo aplicación de email...")
        SendMail("", "", "", "", "", archivo, True)
        frmDialog.Close()

    End Sub

    ''' <summary>
    ''' Replaces the selected tab's grid with one built from a .cmtd format file, then binds it to
    ''' the same data source, which the tab's Tag holds.
    ''' </summary>
    Private Sub BtnAbrirFormato_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnAbrirFormato.ItemClick
        Dim ContourFile As String = ""
        Dim Opcion As New OpenFileDialog
        Dim CgridQuitada As ContourGrid = Nothing

        Try
            Tab = FatTabCnt.SelectedItem

            If Tab.Caption = "Help" Then
                Exit Sub

            ElseIf Tab.Tag.Contains("http:") Then
                MessageBox.Show("El formato automático no se puede aplicar con cubos " + _
                                vbCrLf + "almacenados en internet.", _
                                    "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If

            Dim Cgrid As ContourGrid
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)
            Opcion.DefaultExt = "cmtd"
            Opcion.Filter = "Ficheros de Formato (*.cmtd)|*.cmtd"
            Opcion.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            Dim SRes As DialogResult = Opcion.ShowDialog

            If SRes = Windows.Forms.DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor
                ContourFile = Opcion.FileName
                ' The grid is removed from the tab before the format file is loaded. The
                ' replacement is added back only after it is bound and activated; if the load
                ' fails, the removed grid goes back to the tab.
                Tab.Controls.Remove(Cgrid)
                CgridQuitada = Cgrid
                Dim CuboFormato As MicroCube = MicroCube.LoadMetadata(ContourFile, ContourComponents.OLAP.CubeLoadSaveMode.All)

                ' The replacement grid is the client of the first view of the first slice in the
                ' loaded metadata cube.
                Cgrid = CType(CType(CuboFormato.Cube.Slices(0).Views(0), GridView).Client, ContourGrid)

                Cgrid.View.Cube.SetDataBinding(Nothing, Tab.Tag)

                Cgrid.Dock = DockStyle.Fill
                Cgrid.View.Active = True
                Tab.Controls.Add(Cgrid)
                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            ' The old grid is restored only when the tab is empty, so a failure after the new grid
            ' was added leaves the new grid in place.
            If CgridQuitada IsNot Nothing AndAlso Tab.Controls.Count = 0 Then
                Tab.Controls.Add(CgridQuitada)
            End If
            Cursor.Current = Cursors.Default
            ' Err.Number and Err.Description reflect the exception caught here.
            MessageBox.Show("Error Number:  " & Err.Number & vbCrLf & vbCrLf _
              & "Description:     " & Err.Description _
              & vbCrLf & vbCrLf _
              & "Asegurese de que el formato que está intentado cargar " & vbCrLf _
              & "es compatible con el 'informe' seleccionado." _
              , "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub


    ''' <summary>
    ''' Saves the selected grid's cube layout and settings to a .cmtd file with
    ''' CubeLoadSaveMode.All; BtnAbrirFormato loads such files.
    ''' </summary>
    Private Sub BtnGuardarFormato_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnGuardarFormato.ItemClick
        Dim NombreFichero As String = ""


        Dim saveFile As New SaveFileDialog
        Try

            Tab = FatTabCnt.SelectedItem
            If Tab.Caption = "Help" Then
                Exit Sub
            End If

            Dim Cgrid As ContourGrid
            Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

            saveFile.DefaultExt = "cmtd"
            saveFile.Filter = "Ficheros de Formato (*.cmtd)|*.cmtd"
            saveFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

            Dim SRes As DialogResult = saveFile.ShowDialog()
            If SRes = Windows.Forms.DialogResult.OK Then
                NombreFichero = saveFile.FileName
                MicroCube.SaveMetadata(Cgrid.View.Cube, NombreFichero, CubeLoadSaveMode.All)

            End If

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(Err.Description, "PELRAVEL VISUALIZER", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the cube selection form as a modal dialog centered on this form.
    ''' </summary>
    Private Sub BtnTelf_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnTelf.ItemClick
        'Abrimos el formulario de selección del cubo.
        frmGridCubos.StartPosition = FormStartPosition.CenterParent
        frmGridCubos.ShowDialog()
    End Sub

    ''' <summary>
    ''' Applies the skin to the shared look-and-feel, keeps its name in Tema for AplicarTemaAlCubo,
    ''' and stores it in the Inicio section so it survives restarts.
    ''' </summary>
    Private Sub CambiarTema(ByVal MyTema As String)

        frmPass.DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(MyTema)
        Tema = MyTema

        SaveSetting("Visualizer", "Inicio", "Tema", MyTema)
    End Sub

    ''' <summary>
    ''' The clicked item's caption is used as the skin name, so captions must match skin names;
    ''' after the change each visible grid tab is recolored.
    ''' </summary>
    Private Sub Themes_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles ThDevStyle.ItemClick, ThDevStyleDark.ItemClick, _
        ThMetropolis.ItemClick, ThVS2010.ItemClick, ThSevenClassic.ItemClick, ThBlue.ItemClick, ThBlack.ItemClick, _
        ThSilver.ItemClick

        CambiarTema(e.Item.Caption)
        'todos los cubos.
        Dim Ti As FATabStripItem
        For i As Integer = 0 To FatTabCnt.Items.VisibleCount - 1
            Ti = FatTabCnt.Items.Item(i)
            If Ti.Caption <> "Help" Then
                AplicarTemaAlCubo(CType(Ti.Controls.Item(0), ContourGrid), Ti)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Recolors a grid's dimension and fact styles from frmPass.Gr2, whose colors follow the skin
    ''' just applied; the tab parameter is not read.
    ''' </summary>
    Public Sub AplicarTemaAlCubo(ByRef MyGrid As ContourGrid, ByRef p As FATabStripItem)
        frmPass.DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(Tema)

        Dim MyBackColor As Color = frmPass.Gr2.BackColor
        Dim MyForeColor As Color() = New Color() {System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(121, Byte), Integer)), frmPass.Gr2.ForeColor}

        Dim j As Integer = 0

        ' Index 0 is the fixed dark blue used in CrearCgrid. Index 1, Gr2's fore color, is used
        ' only under "DevExpress Dark Style". This string must equal the ThDevStyleDark caption.
        If Tema = "DevExpress Dark Style" Then
            j = 1
        End If

        With MyGrid
            .DimLevelGradient = MyBackColor
            ' The gradient step is 30, reduced to 5 under the dark skin.
            .DimLevelGradientStep = 30

            If Tema = "DevExpress Dark Style" Then
                .DimLevelGradientStep = 5
            End If

            .DimTitleStyle.BackColor = MyBackColor
            .DimTitleStyle.ForeColor = MyForeColor(j)
            .DimValueStyle.ForeColor = MyForeColor(j)

            .DimTotalValueStyle.BackColor = MyBackColor

            .DimTotalValueStyle.ForeColor = MyForeColor(j)
            .DimGrandTotalValueStyle.BackColor = MyBackColor
            .DimGrandTotalValueStyle.ForeColor = MyForeColor(j)
            .DimTitleFilteredStyle.BackColor = MyBackColor
            .DimTitleFilteredStyle.ForeColor = MyForeColor(j)
            .DimTitleInactiveStyle.BackColor = MyBackColor
            .DimTitleInactiveStyle.ForeColor = MyForeColor(j)
            .DimTitleDraggingStyle.BackColor = MyBackColor
            .DimTitleDraggingStyle.ForeColor = MyForeColor(j)
            .DimFilter.BackColor = MyBackColor
            .DimFilter.ForeColor = MyForeColor(j)

            .DimTitleFilteredFactStyle.Font = .DimTitleFilteredFactStyle.Font

            .FactsList.BackColor = MyBackColor
            .FactsList.ForeColor = MyForeColor(j)



            .FactsHeading.BackColor = MyBackColor
            .FactsHeading.ForeColor = MyForeColor(j)
        End With
    End Sub

    ''' <summary>
    ''' Exports through ExportCube with code 1, the HTML format and True, and reports completion
    ''' only when archivo is non-empty.
    ''' </summary>
    Private Sub BtnExportNormalHtml_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnExportNormalHtml.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then

        Else
            Dim archivo As String = ""
            ExportCube(1, GridExportFormat.HTML, True, archivo)
            If archivo <> "" Then MessageBox.Show("Proceso de exportación completado." _
        , "PELRAVEL Visualizer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Clears every dimension filter on the first slice of the selected cube and applies the empty
    ''' filter so the grid shows all members.
    ''' </summary>
    Private Sub BtnFilters_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnFilters.ItemClick
        Tab = FatTabCnt.SelectedItem
        If Tab.Caption = "Help" Then
            Exit Sub
        End If

        Dim Cgrid As ContourGrid
        Cgrid = CType(Tab.Controls.Item(0), ContourGrid)

        Cgrid.View.Cube.Slices(0).DimensionsFilter.Reset()
        Cgrid.View.Cube.Slices(0).DimensionsFilter.Apply()

    End Sub
#End Region

#Region "Eventos del formulario Informes"
    ''' <summary>
    ''' Startup: reads or creates the stored settings, may adjust the compatibility-layer entry for
    ''' this executable, then opens the cube named in FicheroCubo; any exception is swallowed so the
    ''' form still opens.
    ''' </summary>
    Private Sub frmInformes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sFicheroCubo As String
        Dim sComprobacionInicial As String
        Dim sExecutablePath As String
        Dim sExecutablePathAnterior As String
        Dim sUltimoError As String
        Dim sModoCompatibilidad As String
        Try
            ' The version is appended to the window title on every load.
            Me.Text = Me.Text + "   {Ver. " + Application.ProductVersion + "}"

            HabilitarBotones(False)
            frmPass.Close()

            Dim sWinV As String = "WINXPSP3"

            'Cargamos el setting con el fichero del cubo.
            sFicheroCubo = ""
            ' Each setting below follows the same pattern: read with the "NO EXISTE" sentinel, and
            ' if missing write a default and read it again, so the variable never holds the
            ' sentinel afterwards.
            sFicheroCubo = GetSetting("Visualizer", "Entorno", "FicheroCubo", "NO EXISTE")
            If sFicheroCubo = "NO EXISTE" Then
                SaveSetting("Visualizer", "Entorno", "FicheroCubo", "")
                sFicheroCubo = GetSetting("Visualizer", "Entorno", "FicheroCubo", "NO EXISTE")
            End If
            'Esta comprobación nos sirve únicamente para
            'no realizar las comprobaciones de compatibilidad de sistemas operativos más de una vez.
            sComprobacionInicial = ""
            sComprobacionInicial = GetSetting("Visualizer", "Entorno", "ComprobacionInicial", "NO EXISTE")
            If sComprobacionInicial = "NO EXISTE" Then
                SaveSetting("Visualizer", "Entorno", "ComprobacionInicial", "SI")
                sComprobacionInicial = GetSetting("Visualizer", "Entorno", "ComprobacionInicial", "NO EXISTE")
            End If
            ' The whole compatibility section runs only when ComprobacionInicial is "SI", the
            ' value it gets the first time it is created.
            If sComprobacionInicial = "SI" Then


                'Guardamos si el último pantallazo se ha cerrado correctamente.
                sUltimoError = ""
                sUltimoError = GetSetting("Visualizer", "Entorno", "UltimoError", "NO EXISTE")
                If sUltimoError = "NO EXISTE" Then
                    SaveSetting("Visualizer", "Entorno", "UltimoError", "SI")
                    sUltimoError = GetSetting("Visualizer", "Entorno", "UltimoError", "NO EXISTE")
                End If

                'Guardamos si el modo compatibilidad está puesto.
                sModoCompatibilidad = ""
                sModoCompatibilidad = GetSetting("Visualizer", "Entorno", "ModoCompatibilidad", "NO EXISTE")
                If sModoCompatibilidad = "NO EXISTE" Then
                    SaveSetting("Visualizer", "Entorno", "ModoCompatibilidad", "NO")
                    sModoCompatibilidad = GetSetting("Visualizer", "Entorno", "ModoCompatibilidad", "NO EXISTE")
                End If

                'Obtenemos la ruta del ejecutable que está ejecutándose en este momento
                'y la comparamos con la guardada en el registro.
                sExecutablePath = ""
                ' ExecutablePath is rewritten whenever it differs from the running path, so it
                ' holds this executable. The _BEFORE_VERSION setting below keeps the previous one.
                sExecutablePath = GetSetting("Visualizer", "Entorno", "ExecutablePath", "NO EXISTE")
                ' On a first run both paths end up equal, since the previous path is created from
                ' the running one.
                If sExecutablePath <> Application.ExecutablePath Then
                    SaveSetting("Visualizer", "Entorno", "ExecutablePath", Application.ExecutablePath)
                    sExecutablePath = GetSetting("Visualizer", "Entorno", "ExecutablePath", "NO EXISTE")
                End If
                sExecutablePathAnterior = ""
                sExecutablePathAnterior = GetSetting("Visualizer", "Entorno", "ExecutablePath_BEFORE_VERSION", "NO EXISTE")
                If sExecutablePathAnterior = "NO EXISTE" Then
                    SaveSetting("Visualizer", "Entorno", "ExecutablePath_BEFORE_VERSION", Application.ExecutablePath)
                    sExecutablePathAnterior = GetSetting("Visualizer", "Entorno", "ExecutablePath_BEFORE_VERSION", "NO EXISTE")
                End If
                'si el ejecutable en ejecución es distinto al último que se guardó.
                'Significa que hay una nueva versión del ejecutable.
                If sExecutablePath <> sExecutablePathAnterior Then
                    ' Reached when the running path differs from the previous one. The previous path is
                    ' overwritten first, so the next start sees both equal and does not repeat
                    ' this move.
                    SaveSetting("Visualizer", "Entorno", "ExecutablePath_BEFORE_VERSION", Application.ExecutablePath)
                    If sModoCompatibilidad = "SI" Then
                        CambiarClave(sExecutablePathAnterior, sWinV, False)
                        CambiarClave(sExecutablePath, sWinV, True)
                        SaveSetting("Visualizer", "Entorno", "ModoCompatibilidad", "SI")
                    End If
                End If

                'Si el último pantallazo se cerró correctamente
                '(No quedó abierto por alguna excepción inesperada).
                If sUltimoError = "SI" Then
                    'Si se sabe que está en modo compatibilidad no hacemos más comprobaciones.
                    'Abrimos el cubo automáticamente.
                    If sModoCompatibilidad = "SI" Then
                        AbrirCubo(sFicheroCubo, "", True)

                    Else
                        'En caso de que no se haya conocido aún el modo compatibilidad.
                        'Comprobamos el despliegue de la lista del modo compatibilidad.
                        Try
                            Dim registro As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", True)
                            ' The running executable's path is the value name here; "NO HAY" is
                            ' returned when this executable has no entry yet.
                            Dim sWin As String = CStr(registro.GetValue(sExecutablePath, "NO HAY"))

                            ' Any stored layer other than exactly "WINXPSP3", including no entry,
                            ' makes the form write the layer, record the mode and end the whole
                            ' program, so the cube opens only on a later start.
                            If sWin <> sWinV Then
                                CambiarClave(sExecutablePath, sWinV, True)
                                SaveSetting("Visualizer", "Entorno", "ModoCompatibilidad", "SI")
                                MsgBox("La aplicación se ha puesto en modo compatibilidad, la aplicación se cerrará")
                                'Salirse de la aplicación automáticamente
                                End
                            End If
                        Catch ex As Exception

                        End Try


                        'Abrimos el cubo
                        AbrirCubo(sFicheroCubo, "", True)
                    End If

                Else
                    'Si quedó abierto por cualquier motivo, no realizamos más comprobaciones.
                    'Procedemos abrir el cubo automáticamente.
                    AbrirCubo(sFicheroCubo, "", True)
                End If

            End If


        Catch ex As Exception


        End Try


    End Sub
    ''' <summary>
    ''' Whenever the tab strip gets focus, the cube named in FicheroCubo is opened again if the
    ''' setting is non-empty; errors are ignored.
    ''' </summary>
    Private Sub FatTabCnt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FatTabCnt.GotFocus
        Try

            Dim sValue As String = ""
            sValue = GetSetting("Visualizer", "Entorno", "FicheroCubo", "")
            If sValue <> "" Then
                AbrirCubo(sValue, "", True)
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same reopen on focus as the tab strip handler, raised by the form itself.
    ''' </summary>
    Private Sub frmInformes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

        Try

            Dim sValue As String = ""
            sValue = GetSetting("Visualizer", "Entorno", "FicheroCubo", "")
            If sValue <> "" Then
                AbrirCubo(sValue, "", True)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Public form of the same reopen logic, for callers outside this form.
    ''' </summary>
    Public Sub CubeGotFocus()
        Try

            Dim sValue As String = ""
            sValue = GetSetting("Visualizer", "Entorno", "FicheroCubo", "")
            If sValue <> "" Then
                AbrirCubo(sValue, "", True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Al cerrar, guarda que el último pantallazo se ha cerrado correctamente.
    ''' </summary>
    Private Sub frmInformes_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' UltimoError is the flag frmInformes_Load reads to decide whether the compatibility-layer
        ' check runs on the next start.
        SaveSetting("Visualizer", "Entorno", "UltimoError", "SI")
    End Sub

#End Region

End Class
