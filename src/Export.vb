' Exports the pivot grid of the selected report tab to files and Excel workbooks, with helpers for
' file dialogs and a progress window. ExportCube writes the grid through its own report export or
' a PDF report, then can reopen the file in Excel to autofit and resave it. ExportCubeByPestanas
' filters the cube once for each value of a single filter dimension and pastes each temporary
' export into its own sheet. ExportSinFormato builds a plain value array from a cloned view and
' writes it into a new sheet in one assignment. Each export reads the grid from the first control
' of the selected tab, stores that tab in the shared Tab field and switches the thread culture to
' en-US while it runs. MostrarProgressBar must show the dialog and set its maximum before
' PerformStep advances it.
Imports ContourComponents.OLAP
Imports Excel = Microsoft.Office.Interop.Excel

Public Module Export
    ''' <summary>
    ''' Folder prefix that ExportCubeByPestanas joins directly with a sheet name and ".xls", so it
    ''' must already end with a path separator.
    ''' </summary>
    Public PathTemp As String
    Public Tema As String = ""
    Public KeySeed As String
    Public KeyNeed As Long
    Public KeyReg As Long
    Public Ks() As String
    Public IdUser As String
    Public PassUser As String
    Public Path As String
    ''' <summary>
    ''' Excel enumeration values kept as plain integers; xlJustify and xlContext are read by the
    ''' range formatting block in ExportCube.
    ''' </summary>
    Public Const xlUnderlineStyleNone As Integer = -4142
    Public Const xlValues As Integer = -4163  ' from enum XlCellType
    Public Const xlPart As Integer = 2       ' from enum XlFindLookIn
    Public Const xlByRows As Integer = 1       ' from enum XlSearchOrder
    Public Const xlNext As Integer = 1       ' from enum XlSearchDirection
    Public Const xlJustify As Integer = -4130
    Public Const xlContext As Integer = -5002
    Public Const xlNormal As Integer = -4143
    ''' <summary>
    ''' Set by each export to the selected item of frmInformes.FatTabCnt; the code expects a
    ''' ContourGrid as that item's first control.
    ''' </summary>
    Public Tab As FarsiLibrary.Win.FATabStripItem

    ''' <summary>
    ''' Shows an open dialog that starts in My Documents and returns the chosen path. It opens the
    ''' file only to confirm that it can be read, then closes it in the Finally. It returns "" when
    ''' the user cancels or the open fails, and it reports the failure in a message box. TipoFichero
    ''' 1 to 6 selects a single filter; any other value leaves the filter text empty.
    ''' </summary>
    Public Function OpenCommDlg(Optional ByVal Ruta As String = "", _
      Optional ByVal TipoFichero As Integer = 0) As String
        ' Create variables
        Dim ofdOpen As New System.Windows.Forms.OpenFileDialog()
        Dim myStream As System.IO.Stream = Nothing
        Dim init As String = ""
        ' Set properties
        ' Set the start location for the Open dialog
        init = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        ofdOpen.InitialDirectory = init
        ' Limit the types of files that will be selected
        Dim strpattern = ""
        If TipoFichero = 1 Then ' excel
            strpattern = "Excel files (*.xls)|*.xls"
        End If
        If TipoFichero = 2 Then ' Word
            strpattern = "Word files (*.doc)|*.doc"
        End If
        If TipoFichero = 3 Then ' html
            strpattern = "Html files (*.html)|*.html"
        End If
        If TipoFichero = 4 Then ' Cubo files (*.cube)|*.cube
            strpattern = "Cube files (*.cube)|*.cube"
        End If
        If TipoFichero = 5 Then ' Format Cubo files (*.cmtd)|*.cmtd
            strpattern = "Format Cube files (*.cmtd)|*.cmtd"
        End If
        If TipoFichero = 6 Then ' "PDF files (*.pdf)|*.pdf"
            strpattern = "PDF files (*.pdf)|*.pdf"
        End If
        ofdOpen.Filter = strpattern
        ' Starting filter is the second filter
        ofdOpen.FilterIndex = 2
        ' Retore current directory to what it was when dialog is closed
        ofdOpen.RestoreDirectory = True
        ' Preset so that cancelling, or an exception raised by OpenFile, still returns an empty
        ' string.
        OpenCommDlg = ""
        ' Show the dialog box
        If ofdOpen.ShowDialog() = _
          System.Windows.Forms.DialogResult.OK Then
            Try
                ' Open the selected file to read.
                myStream = ofdOpen.OpenFile()
                If (myStream IsNot Nothing) Then
                    OpenCommDlg = ofdOpen.FileName
                End If
            Catch Ex As Exception
                MessageBox.Show("No se puede leer el archivo. Error: " & Ex.Message)
            Finally
                ' Check this again, since we need to make sure we didn't throw an exception on open.
                If (myStream IsNot Nothing) Then
                    ' Closing here releases the handle whether or not FileName was copied, so the
                    ' caller can open the file again.
                    myStream.Close()
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' Uses the same TipoFichero-to-filter mapping as OpenCommDlg. SaveFileDialog.OpenFile creates
    ''' or truncates the chosen file, so the path is returned only after that succeeds. Exceptions
    ''' are not caught here and reach the caller, which in ExportCube is inside a Try.
    ''' </summary>
    Public Function SaveCommDlg(Optional ByVal Ruta As String = "", _
     Optional ByVal TipoFichero As Integer = 0) As String
        Dim sfd As New SaveFileDialog()
        Dim myStream As System.IO.Stream
        Dim strpattern = ""
        If TipoFichero = 1 Then ' excel
            strpattern = "Excel files (*.xls)|*.xls"
        End If
        If TipoFichero = 2 Then ' Word
            strpattern = "Word files (*.doc)|*.doc"
        End If
        If TipoFichero = 3 Then ' html
            strpattern = "Html files (*.html)|*.html"
        End If
        If TipoFichero = 4 Then ' Cubo files (*.cube)|*.cube
            strpattern = "Cube files (*.cube)|*.cube"
        End If
        If TipoFichero = 5 Then ' Format Cubo files (*.cmtd)|*.cmtd
            strpattern = "Format Cube files (*.cmtd)|*.cmtd"
        End If
        If TipoFichero = 6 Then ' "PDF files (*.pdf)|*.pdf"
            strpattern = "PDF files (*.pdf)|*.pdf"
        End If
        sfd.Filter = strpattern
        sfd.FilterIndex = 2
        sfd.RestoreDirectory = True
        ' Empty result signals cancel; ExportCube exits on it.
        SaveCommDlg = ""
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            myStream = sfd.OpenFile()
            If (myStream IsNot Nothing) Then
                SaveCommDlg = sfd.FileName
                ' The stream is closed at once so the grid export can write to the same path.
                myStream.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Exports the selected tab's grid to one file. It checks the grid size, asks for a path, and
    ''' then writes the file. A PDF report is used only when FileFormat is PDF and TipoFichero is 6;
    ''' every other combination goes through grd.Report. With IsExcel the file is reopened in a
    ''' visible Excel instance, autofitted and resaved. Sarchivo receives the path only when the
    ''' whole Try completes; a cancel or an error leaves the caller's value unchanged.
    ''' </summary>
    Public Sub ExportCube(ByVal TipoFichero As Integer, ByVal FileFormat As GridExportFormat, Optional ByVal IsExcel As Boolean = False, Optional ByRef Sarchivo As String = "")

        Dim MyFileName As String
        Dim savelang As System.Globalization.CultureInfo
        ' The caller's culture is saved and en-US is set for the export and the interop calls. The
        ' Finally restores it on every Exit Sub and on errors.
        savelang = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Try

            Tab = frmInformes.FatTabCnt.SelectedItem
            Dim grd As ContourGrid = Tab.Controls(0)
            Dim rp As MsgBoxResult
            ' More than 255 columns needs confirmation. The default button is No, and any answer
            ' other than Yes ends the export before a file dialog appears.
            If grd.View.HorizontalAxis.Length > 255 Then
                rp = MessageBox.Show("Una de las hojas que va a ser exportada tiene más de 255 columns, " & vbCrLf & _
                                     "continue con la exportación sólo si tiene el Office 2007 o superior." & vbCrLf & vbCrLf & _
                                     "¿Está seguro que quiere continuar?", _
                                     "PELRAVEL Visualizer", _
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)


                If rp <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If
            ' Either axis above 3000 asks again; for example, 2500 rows by 3200 columns triggers
            ' the prompt, and 2500 by 2900 does not.
            If (grd.View.VerticalAxis.Length > 3000) Or (grd.View.HorizontalAxis.Length > 3000) Then

                rp = MessageBox.Show("La exportación tiene: " & vbCrLf & _
                            grd.View.VerticalAxis.Length & " filas y" & vbCrLf & _
                            grd.View.HorizontalAxis.Length & " columnas." & vbCrLf & _
                            "El tiempo de exportación será elevado." & vbCrLf & vbCrLf & _
                            "¿Está seguro que quiere continuar?", _
                                  "PELRAVEL Visualizer", _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)


                If rp <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            ' An empty result means the user cancelled, so nothing is written.
            MyFileName = SaveCommDlg(My.Computer.FileSystem.SpecialDirectories.MyDocuments, TipoFichero)

            If MyFileName = "" Then
                Exit Sub
            End If


            ' Includes the grid footer in the exported output.
            grd.Footer.UseOnExport = True

            If FileFormat = GridExportFormat.PDF And TipoFichero = 6 Then
                Dim pdf As New ContourPDFReport

                pdf.Grid = grd
                pdf.Export(MyFileName)
            Else
                grd.Report(MyFileName, "", FileFormat)
            End If

            If IsExcel Then

                ' Excel is left running and visible for the user; only the .NET reference is
                ' dropped at the end.
                Dim ExcelApp As New Excel.Application
                ExcelApp.Visible = True
                ExcelApp.Workbooks.Open(MyFileName)
                ' Selects every cell so the autofit on the next line sizes all used columns.
                ExcelApp.Cells.Select()
                ExcelApp.Cells.EntireColumn.AutoFit()

                Dim rng As Excel.Range = Nothing

                If rng IsNot Nothing Then
                    With rng.Cells
                        Dim fnt As Excel.Font

                        .RowHeight = 100.5
                        .HorizontalAlignment = xlJustify
                        .WrapText = False
                        .Orientation = 0
                        .AddIndent = False
                        .IndentLevel = 0
                        .ShrinkToFit = False
                        .ReadingOrder = xlContext
                        .MergeCells = True
                        .NumberFormat = "#,##"

                        fnt = .Font
                        fnt.Name = "Arial"
                        fnt.Size = "8"
                        fnt.Bold = False

                        fnt = Nothing
                    End With
                End If

                ExcelApp.Range("A1:A1").Select()

                ' Alerts are turned off so that saving over the file just opened, in the older
                ' xlExcel7 format, does not prompt the user. They are turned back on right after
                ' the save.
                ExcelApp.DisplayAlerts = False
                ExcelApp.Workbooks(1).SaveAs(MyFileName, Excel.XlFileFormat.xlExcel7, _
                  AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
                ExcelApp.DisplayAlerts = True

                rng = Nothing
                ExcelApp = Nothing

            End If

        Catch ex As Exception
            MessageBox.Show("Error exportando el informe: " & vbCrLf & ex.Message, "PELRAVEL Visualizer", MessageBoxButtons.OK)
            Exit Sub
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = savelang
        End Try

        ' Only reached after a successful export, because every other path leaves through Exit
        ' Sub.
        Sarchivo = MyFileName
    End Sub
    ''' <summary>
    ''' Waits while keeping the UI responsive. The loop pumps messages with DoEvents until the
    ''' stopwatch's Elapsed.Seconds reaches Segundos; with Segundos = 1, it returns once one whole
    ''' second has passed. The thread stays busy for the whole wait.
    ''' </summary>
    Public Sub Espera(ByVal Segundos As Single)
        Dim sngInicio As New Stopwatch
        sngInicio.Start()
        Do While sngInicio.Elapsed.Seconds() < Segundos
            Application.DoEvents()
        Loop
    End Sub
    ''' <summary>
    ''' Builds one workbook with a sheet for the current view plus one sheet per value of the single
    ''' filter dimension. The first Try validates the request, collects sheet names and filter
    ''' values, asks for confirmation and shows progress. The second loop re-filters the slice,
    ''' exports each state to a temporary .xls, and pastes it into a new sheet. At the end the
    ''' dimension filter is reset, whether the loop succeeded or was caught.
    ''' </summary>
    Public Sub ExportCubeByPestanas()

        Dim grd As ContourGrid = Nothing
        Dim ic As Integer = 0
        Dim cont As Integer = 0
        Dim strDimField As String = ""
        Dim mydim As CubeDim = Nothing
        Dim cont1 As Integer
        Dim savelang As System.Globalization.CultureInfo
        Dim NombresHojas() As String
        Dim ValoresFiltro() As String
        savelang = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Try

            Tab = frmInformes.FatTabCnt.SelectedItem

            grd = Tab.Controls(0)
            ' Counts dimensions whose Axis equals 2 and keeps the name of the last one found. The
            ' export continues only when exactly one exists.
            For ic = 0 To grd.View.Dims.Count - 1
                If grd.View.Dims(ic).Axis = 2 Then
                    cont += 1
                    strDimField = grd.View.Dims(ic).Name
                End If
            Next
            grd.View.Cube.Slices(0).DimensionsFilter.Apply()
            If cont <> 1 Then
                MsgBox("Tiene que haber una dimensión en filtros.", MsgBoxStyle.Information, "PELRAVEL Visualizer")
                ' This Try has no Finally, so every early exit restores the culture itself.
                System.Threading.Thread.CurrentThread.CurrentCulture = savelang
                Exit Sub
            End If
            mydim = grd.View.Dims(strDimField).CubeDim
            ' ReDim with Count gives Count + 1 slots. Slot 0 is the unfiltered sheet named after
            ' the dimension, and slot n holds value n - 1. For example, a dimension "Region" with
            ' 3 values fills slots 0 to 3, with "Region" in slot 0.
            ReDim NombresHojas(mydim.Values.Count)
            ReDim ValoresFiltro(mydim.Values.Count)
            For cont1 = 0 To mydim.Values.Count
                If cont1 = 0 Then
                    ' The sanitized text drops \ / : ? " < > | *, because it becomes both a
                    ' temporary file name and a sheet name. ValoresFiltro keeps the raw value,
                    ' which is needed for FilterValue.
                    NombresHojas(cont1) = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(strDimField, "\", ""), "/", ""), ":", ""), "?", ""), """", ""), "<", ""), ">", ""), "|", ""), "*", "")
                    ValoresFiltro(cont1) = strDimField
                Else
                    NombresHojas(cont1) = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(mydim.Values(cont1 - 1).ToString, "\", ""), "/", ""), ":", ""), "?", ""), """", ""), "<", ""), ">", ""), "|", ""), "*", "")
                    ' The raw value is kept beside the sanitized name, because FilterValue must
                    ' receive the value exactly as the cube holds it.
                    ValoresFiltro(cont1) = mydim.Values(cont1 - 1).ToString
                End If
            Next
            Dim rp As MsgBoxResult
            If grd.View.HorizontalAxis.Length > 255 Then
                rp = MessageBox.Show("Una de las hojas que va a ser exportada tiene más de 255 columns, " & vbCrLf & _
                                     "continue con la exportación sólo si tiene el Office 2007 o superior." & vbCrLf & vbCrLf & _
                                     "¿Está seguro que quiere continuar?", _
                                     "PELRAVEL Visualizer", _
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)


                If rp <> Windows.Forms.DialogResult.Yes Then
                    System.Threading.Thread.CurrentThread.CurrentCulture = savelang
                    Exit Sub
                End If
            End If

            ' The size threshold here is 1000 rows or columns, lower than the 3000 used by the
            ' other exports.
            If (grd.View.VerticalAxis.Length > 1000) Or (grd.View.HorizontalAxis.Length > 1000) Then

                rp = MessageBox.Show("La exportación tiene: " & vbCrLf & _
                             grd.View.VerticalAxis.Length & " filas y" & vbCrLf & _
                             grd.View.HorizontalAxis.Length & " columnas." & vbCrLf & _
                             "El tiempo de exportación será elevado." & vbCrLf & vbCrLf & _
                             "¿Está seguro que quiere continuar?", _
                                   "PELRAVEL Visualizer", _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)


                If rp <> Windows.Forms.DialogResult.Yes Then
                    System.Threading.Thread.CurrentThread.CurrentCulture = savelang
                    Exit Sub
                End If
            End If
            ' Shows the real sheet count: all values plus the unfiltered sheet.
            rp = MessageBox.Show("Se creará un 'excel' con " & mydim.Values.Count + 1 & " hojas." & _
                              vbCrLf & vbCrLf & _
                               "¿Está seguro que quiere continuar?", _
                              "PELRAVEL Visualizer", _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
            If rp <> Windows.Forms.DialogResult.Yes Then
                System.Threading.Thread.CurrentThread.CurrentCulture = savelang
                Exit Sub
            End If
            Cursor.Current = Cursors.WaitCursor
            Call MostrarProgressBar("PELRAVEL Visualizer", "Exportando a multiples hojas...", mydim.Values.Count)
            Application.DoEvents()
        Catch ex As Exception
            System.Threading.Thread.CurrentThread.CurrentCulture = savelang
            Cursor.Current = Cursors.Default
            MessageBox.Show("Error exportando...: " & vbCrLf & ex.Message, "PELRAVEL Visualizer", MessageBoxButtons.OK)
            Exit Sub
        End Try

        ' Two Excel instances are used. objApp holds the result workbook, and objAppTemporal opens
        ' each temporary export only so its cells can be copied.
        Dim objApp As New Excel.Application
        Dim objAppTemporal As New Excel.Application
        Dim rng As Excel.Range

        Try


            Dim Nhojas As Integer
            For cont1 = 0 To mydim.Values.Count
                ' Pauses about one second for each sheet before the progress step and the export.
                Call Espera(1)
                Call PerformStep("Hoja " & ValoresFiltro(cont1).ToString & " -- " & grd.View.VerticalAxis.Length.ToString & " filas")
                Application.DoEvents()
                ' Sheet 0 exports the view as currently filtered. From index 1 on, the slice is
                ' limited to the single value ValoresFiltro(cont1) and applied before the report
                ' is written.
                If cont1 > 0 Then
                    grd.View.Cube.Slices(0).Dims(strDimField).DisallowMultipleValues = True
                    grd.View.Cube.Slices(0).DimensionsFilter.FilterValue(mydim, ValoresFiltro(cont1), False)
                    grd.View.Cube.Slices(0).DimensionsFilter.Apply()
                    grd.Footer.UseOnExport = True
                End If

                ' An existing temporary file with the same name is removed first, so the report is
                ' written to a fresh file.
                If My.Computer.FileSystem.FileExists(PathTemp & NombresHojas(cont1) & ".xls") Then
                    My.Computer.FileSystem.DeleteFile(PathTemp & NombresHojas(cont1) & ".xls")
                End If
                grd.Report(PathTemp & NombresHojas(cont1) & ".xls", "", GridExportFormat.Excel11)


                objAppTemporal.Workbooks.Open(PathTemp & NombresHojas(cont1) & ".xls")
                ' The result workbook is created on the first pass. Nhojas records how many sheets
                ' a new workbook starts with, so those sheets are filled before any are added.
                If cont1 = 0 Then
                    objApp.Workbooks.Add()
                    Nhojas = objApp.Workbooks(1).Sheets.Count
                End If
                rng = objAppTemporal.Cells
                rng.Copy()
                ' If a new workbook starts with 3 sheets, passes 0 to 2 paste into sheets 1 to 3.
                ' Pass 3 adds a sheet after Sheets.Item(3) and pastes into sheet 4.
                If (cont1 + 1) > Nhojas Then
                    objApp.Workbooks(1).Sheets.Add(, objApp.Workbooks(1).Sheets.Item(cont1))
                End If

                ' Late-bound calls on the sheet object. Excel rejects duplicate sheet names, so
                ' two values that are equal after sanitizing raise an error that ends the loop in
                ' the Catch.
                With objApp.Workbooks(1).Sheets(cont1 + 1)
                    .select()
                    .paste()
                    .name = NombresHojas(cont1)
                    .cells.entirecolumn.autofit()
                End With
                rng = Nothing

                objApp.Range("A1:A1").Select()
                ' Alerts are turned off so closing the temporary workbook does not prompt. The
                ' instance stays open for the next sheet and quits after the last one.
                objAppTemporal.DisplayAlerts = False
                objAppTemporal.Workbooks.Close()

            Next
            ' The temporary instance quits only after all sheets are copied.
            objAppTemporal.Application.Quit()

            objApp.Sheets(1).select()
            objApp.Visible = True


        Catch ex As Exception
            ' On failure, the workbook built so far is shown to the user, and the temporary
            ' instance is closed without prompts.
            Cursor.Current = Cursors.Default
            MessageBox.Show("Erro exportando: " & vbCrLf & ex.Message, "PELRAVEL Visualizer", MessageBoxButtons.OK)
            frmDialog.Close()
            objApp.Visible = True
            objAppTemporal.DisplayAlerts = False
            objAppTemporal.Application.Quit()
        End Try

        frmDialog.Close()

        rng = Nothing
        objApp = Nothing
        objAppTemporal = Nothing

        ' Restores the dimension filter after either outcome of the loop: multiple values are
        ' allowed again, Filter is called with 2 and then 0, and Apply is called. This is skipped
        ' when the first Try exited early.
        grd.View.Cube.Slices(0).Dims(strDimField).DisallowMultipleValues = False
        grd.View.Cube.Slices(0).DimensionsFilter.Filter(mydim, 2)
        grd.View.Cube.Slices(0).DimensionsFilter.Filter(mydim, 0)
        grd.View.Cube.Slices(0).DimensionsFilter.Apply()
        System.Threading.Thread.CurrentThread.CurrentCulture = savelang
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds a fresh view on the same slice. It copies the source's visible facts by name and its
    ''' Transposed setting. Totals and grand totals are turned off, so the axes hold detail members
    ''' only. The view is activated only when the slice is active.
    ''' </summary>
    Private Function MakeViewClone(ByVal MycView As ContourView, ByVal collapse As Boolean) As ContourView

        Dim result As New ContourView(MycView.Slice)
        Dim fact As ViewFact
        For Each fact In MycView.VisibleFacts
            result.Facts.Add(New ViewFact(fact.Name, True))
        Next

        result.Transposed = MycView.Transposed
        result.NoTotals = True
        result.NoGrandTotals = True
        If MycView.Slice.Active Then
            result.Active = True
        End If
        Return result

    End Function

    ''' <summary>
    ''' Writes the detail of the selected view into a new Excel sheet as plain values. Header rows
    ''' come from the horizontal dimension values and the fact captions, and label columns come from
    ''' the vertical dimension values. The whole block is filled in a 2D array and assigned in one
    ''' call. The culture is restored on each exit path, without a Finally.
    ''' </summary>
    Public Sub ExportSinFormato(ByVal TipoFichero As Integer)

        Dim SaveLang As System.Globalization.CultureInfo
        SaveLang = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Try

            Tab = frmInformes.FatTabCnt.SelectedItem

            Dim grd As ContourGrid = Tab.Controls(0)
            ' The view is cloned before rebuilding, so the displayed grid is not changed. If the
            ' rebuilt view is inactive, the method returns without a message.
            Dim vwN As ContourView = MakeViewClone(grd.View.Clone(), True)
            If Not (vwN.Active) Then
                System.Threading.Thread.CurrentThread.CurrentCulture = SaveLang
                Exit Sub
            End If

            Dim rp As MsgBoxResult
            If vwN.HorizontalAxis.Length > 255 Then
                rp = MessageBox.Show("Una de las hojas que va a ser exportada tiene más de 255 columns, " & vbCrLf & _
                                     "continue con la exportación sólo si tiene el Office 2007 o superior." & vbCrLf & vbCrLf & _
                                     "¿Está seguro que quiere continuar?", _
                                     "PELRAVEL Visualizer", _
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)


                If rp <> Windows.Forms.DialogResult.Yes Then
                    System.Threading.Thread.CurrentThread.CurrentCulture = SaveLang
                    Exit Sub
                End If
            End If
            If (vwN.VerticalAxis.Length > 3000) Or (vwN.HorizontalAxis.Length > 3000) Then

                rp = MessageBox.Show("La exportación tiene: " & vbCrLf & _
                            vwN.VerticalAxis.Length & " filas y" & vbCrLf & _
                            vwN.HorizontalAxis.Length & " columnas." & vbCrLf & _
                            "El tiempo de exportación será elevado." & vbCrLf & vbCrLf & _
                            "¿Está seguro que quiere continuar?", _
                                  "PELRAVEL Visualizer", _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)


                If rp <> Windows.Forms.DialogResult.Yes Then
                    System.Threading.Thread.CurrentThread.CurrentCulture = SaveLang
                    Exit Sub
                End If
            End If
            Dim RowF As String = ""
            Dim Hoja As String = ""
            Dim ValueArray(,) As Object = New Object(0, 0) {}
            Dim datapoint As ContourDatapoint = vwN.HorizontalAxis.Sections(0).Datapoint
            Dim cnt1 As Integer = vwN.HorizontalAxis.Dims.Count
            Dim cnt2 As Integer = vwN.VerticalAxis.Dims.Count
            Dim cnt3 As Integer = vwN.VisibleFacts.Count
            Dim valueSearch As CalcResult
            ' The array has one row per horizontal dimension, one caption row, and one row per
            ' vertical member. It has one label column per vertical dimension and one column per
            ' fact for each horizontal member. For example, 2 horizontal dims, 1 vertical dim, 3
            ' facts, 4 column members and 10 rows give a 13 by 13 array.
            ReDim ValueArray(vwN.VerticalAxis.Length - 1 + cnt1 + 1, vwN.HorizontalAxis.Length * cnt3 + cnt2 - 1)
            Dim cell As ContourComponents.OLAP.ViewCell
            Dim cntF As Integer = cnt2
            ' Fills the header block from each column's cell in row 0. Rows 0 to cnt1 - 1 get the
            ' horizontal dimension values, with blanks for Nothing. Row cnt1 gets the fact
            ' caption, or the fact's name when the caption is empty. cntF starts after the label
            ' columns and advances once per fact.
            For i As Integer = 0 To vwN.HorizontalAxis.Length - 1
                cell = vwN.Cell(i, 0)
                For j As Integer = 0 To cnt3 - 1
                    For k As Integer = 0 To cnt1
                        If k < cnt1 Then
                            If cell.Datapoint.GetDimValue(vwN.HorizontalAxis.Dims(k).Name.ToString) Is Nothing Then
                                ValueArray(k, cntF) = ""
                            Else
                                ValueArray(k, cntF) = cell.Datapoint.GetDimValue(vwN.HorizontalAxis.Dims(k).Name.ToString).ToString
                            End If
                        Else
                            If vwN.VisibleFacts.Item(j).Caption.ToString = "" Then
                                ValueArray(k, cntF) = vwN.VisibleFacts.Item(j).Name.ToString
                            Else
                                ValueArray(k, cntF) = vwN.VisibleFacts.Item(j).Caption.ToString
                            End If
                        End If
                    Next
                    cntF = cntF + 1
                Next
            Next
            ' The caption row also labels the leading columns with the vertical dimension names.
            For m As Integer = 0 To cnt2 - 1
                ValueArray(cnt1, m) = vwN.VerticalAxis.Dims(m).Name.ToString
            Next

            Dim stepy As Long = vwN.VerticalAxis.Length
            ' Keeps the progress maximum at least 1 when the view has no rows.
            If stepy < 1 Then stepy = 1
            Call MostrarProgressBar("PELRAVEL Visualizer", "Exportando sin formato...", stepy)
            For x As Integer = 0 To vwN.VerticalAxis.Length - 1
                ' The progress text is updated only on rows 0, 10, 20 and so on, to limit repaint
                ' work on large exports.
                If x Mod 10 = 0 Then
                    Call PerformStep("Recuperando fila: " & x.ToString & " de " & vwN.VerticalAxis.Length.ToString & " filas.")
                End If

                datapoint = vwN.VerticalAxis.Sections(x).Datapoint
                ' The row's own dimension values fill the leading label columns by position, with
                ' empty text for missing values.
                For y As Integer = 0 To datapoint.Cardinality - 1
                    If datapoint.GetDimValue(y) Is Nothing Then
                        ValueArray(x + cnt1 + 1, y) = ""
                    Else
                        ValueArray(x + cnt1 + 1, y) = datapoint.GetDimValue(y).ToString
                    End If
                Next
                cntF = cnt2
                For i As Integer = 0 To vwN.HorizontalAxis.Length - 1
                    cell = vwN.Cell(i, x)
                    For j As Integer = 0 To cnt3 - 1
                        ' Each fact of each column member gets its own column, in the same order
                        ' as the header loop. An invalid result is stored as DBNull.Value instead
                        ' of a number.
                        valueSearch = cell.GetValue(vwN.VisibleFacts(j))
                        If valueSearch.IsValid Then
                            ValueArray(x + cnt1 + 1, cntF) = valueSearch.Value
                        Else
                            ValueArray(x + cnt1 + 1, cntF) = DBNull.Value
                        End If
                        cntF = cntF + 1
                    Next
                Next

            Next
            frmDialog.lblProgress.Text = "Abriendo excel..."
            Dim xl As Object
            Dim xlOpen As Object
            Dim XlSh As Object

            ' Late-bound Excel. UserControl is set so the visible instance stays open for the user
            ' after the references are cleared.
            xl = CreateObject("Excel.Application")

            xlOpen = xl.Workbooks.Add

            XlSh = xlOpen.Worksheets(1)
            xl.Visible = True
            xl.UserControl = True
            frmDialog.lblProgress.Text = "Transfiriendo valores a excel ..."

            ' The target range is resized to exactly the array's dimensions, so all values are
            ' transferred in a single call instead of cell by cell.
            XlSh.Cells(1, 1).Resize(vwN.VerticalAxis.Length + cnt1 + 1, vwN.HorizontalAxis.Length * cnt3 + cnt2).Value = ValueArray

            XlSh = Nothing
            xlOpen = Nothing
            xl = Nothing
            frmDialog.Close()
        Catch ex As Exception
            System.Threading.Thread.CurrentThread.CurrentCulture = SaveLang
            MessageBox.Show("Error exportando sin formato: " & vbCrLf & ex.Message, "PELRAVEL Visualizer", MessageBoxButtons.OK)
            frmDialog.Close()
            Exit Sub
        End Try
        System.Threading.Thread.CurrentThread.CurrentCulture = SaveLang
    End Sub

    ''' <summary>
    ''' Sets the title, text and maximum of frmDialog and places it 10 pixels inside the
    ''' bottom-right corner of frmInformes. For example, with frmInformes at Left 100 and Width 1000
    ''' and the dialog 300 wide, Left becomes 790. DoEvents lets the dialog paint before long work
    ''' begins.
    ''' </summary>
    Public Sub MostrarProgressBar(ByVal MyTitle As String, ByVal MyText As String, ByVal MyMaximum As Integer)
        With frmDialog
            .Text = MyTitle
            .lblProgress.Text = MyText
            .pbrControl.Properties.Maximum = MyMaximum
            .StartPosition = FormStartPosition.Manual
            .Left = frmInformes.Left + frmInformes.Width - frmDialog.Width - 10
            .Top = frmInformes.Top + frmInformes.Height - frmDialog.Height - 10
            .Show()
            .Opacity = 0.9
            Application.DoEvents()
        End With
    End Sub

    ''' <summary>
    ''' Updates the label and advances the bar by its step. DoEvents lets both repaint inside tight
    ''' export loops.
    ''' </summary>
    Public Sub PerformStep(ByVal MyText As String)
        frmDialog.lblProgress.Text = MyText
        frmDialog.pbrControl.PerformStep()
        Application.DoEvents()
    End Sub
End Module
