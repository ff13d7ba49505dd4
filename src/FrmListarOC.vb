' Loads pending purchase orders from a spreadsheet export into DataGridView1 through Excel
' automation, and can copy that grid into a new workbook. The folder chosen with btnDirectorio is
' saved under General/CarpetaCsv in the INI file, and CargarOrdenes reads that key back, so a
' folder must be set before loading. CargarOrdenes sorts the sheet, queries MAEEDO from the
' smallest order number, then adds each row whose number Buscar does not find. ExportaExcel reads
' the grid rows by column name, so it reflects the last load.
Imports Microsoft.Office.Interop

Public Class FrmListarOC
    Dim iColor As Integer = 0
    Dim Directorio As String
    Dim oFuncionarios As New clsTablaTABFU
    Dim Ordenes As New Collection

    Private Sub btnDirectorio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDirectorio.Click
        Dim FolderBrowser As New System.Windows.Forms.FolderBrowserDialog
        Dim res As DialogResult

        ' On Cancel neither sCarpetacsv nor the INI entry changes.
        res = FolderBrowser.ShowDialog
        If res = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' The path is kept in sCarpetacsv for this session and written to the INI file so later
        ' loads in CargarOrdenes find it.
        sCarpetacsv = FolderBrowser.SelectedPath

        Dim miConfig As New cIniArray

        miConfig.IniWrite(sArcConf, "General", "CarpetaCsv", sCarpetacsv)

    End Sub

    Private Sub btnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerrar.Click
        Me.Close()
    End Sub
    Private Sub CargarOrdenes()


        Me.Cursor = Cursors.WaitCursor

        Dim Archivos As IEnumerable(Of String)
        Dim Col As New clsTablaKASIEDO
        Dim Det As New clsTablaKASIDDO
        Dim Pat As New clsTablaProveedorAtencion
        Dim Enc As New clsTablaMAEEDO
        Dim FiC As New clsTablaSucursalesIxlero
        Dim MaE As New clsTablaMAEEN
        Dim iLin As Integer = 0
        Dim TSU As New clsTablaTABSU
        Dim Miconf As New cIniArray
        Dim lin As Integer = 2
        Dim cFu As String
        Dim oDoExcel As Microsoft.Office.Interop.Excel.Application
        Dim oLiExcel As Microsoft.Office.Interop.Excel.Worksheet
        Dim iResp As Integer
        Dim iFila As Integer


        TSU.RecargaDatosTabla()
        MaE.EjecutaQry("SELECT KOEN, NOKOEN FROM MAEEN WHERE TIEN <> 'C'")
        ' The grid is cleared before the folder is checked, so a load that finds no file leaves
        ' the grid empty.
        Me.DataGridView1.Rows.Clear()

        Directorio = Miconf.IniGet(sArcConf, "General", "CarpetaCsv", 5)
        ' Only Archivos(0), the first match enumerated, is read and then deleted; any other
        ' matching files stay for later loads.
        Archivos = System.IO.Directory.EnumerateFiles(Directorio, "Ordenes_de_compra*.xls")
        If Archivos.Count = 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        'Abre Archivo
        oDoExcel = New Microsoft.Office.Interop.Excel.Application
        oDoExcel.Workbooks.Open(Archivos(0))
        oLiExcel = oDoExcel.ActiveSheet


        With oLiExcel

            ' Going to the end of the block from A1 finds the last contiguous filled row in column
            ' A, which bounds the sort range A1:A{iFila}.
            .Range("A1").Select()
            oDoExcel.Selection.End(Microsoft.Office.Interop.Excel.XlDirection.xlDown).Select()

            iFila = oDoExcel.ActiveCell.Row
            oDoExcel.Selection.AutoFilter()
            oDoExcel.ActiveWorkbook.WorkSheets(1).AutoFilter.Sort.SortFields.Clear()
            oDoExcel.ActiveWorkbook.WorkSheets(1).AutoFilter.Sort.SortFields.Add(Key:=.Range("A1:A" & CStr(iFila)), SortOn:=Microsoft.Office.Interop.Excel.XlSortOn.xlSortOnValues, Order:=Microsoft.Office.Interop.Excel.XlSortOrder.xlAscending, DataOption:=Microsoft.Office.Interop.Excel.XlSortDataOption.xlSortNormal)
            With oDoExcel.ActiveWorkbook.WorkSheets(1).AutoFilter.Sort
                ' Row 1 is treated as a header, so the ascending sort by column A starts at row 2.
                .Header = Excel.XlYesNoGuess.xlYes
                .MatchCase = False
                .Orientation = Excel.Constants.xlBoth
                .SortMethod = Excel.XlSortMethod.xlPinYin
                .Apply()
            End With
        End With

        ' Reading begins at row 2, below the header.
        cFu = CStr(oLiExcel.Range("A" & lin.ToString).Value)

        ' After the sort the first row holds the smallest order number, so the single query with
        ' NUDO >= that number covers every row read by the loop. If row 2 is not numeric, no query
        ' runs and the loop below never starts.
        If IsNumeric(cFu) Then
            cFu = Ceros_Izquierda(cFu, 10)
            Enc.EjecutaQry("SELECT IDMAEEDO, NUDO, ENDOFI, SUDO, VABRDO, FEEMDO FROM MAEEDO WITH ( NOLOCK ) WHERE TIDO = 'OCC' AND NUDO >= '" & cFu & "'")
        End If

        Me.DataGridView1.Columns.Item(4).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' The loop stops at the first cell in column A that is not numeric, such as the blank cell
        ' after the data. For example, numbers in rows 2 to 4 and a blank A5 give three passes.
        Do While IsNumeric(cFu)

            cFu = Ceros_Izquierda(cFu, 10)
            iResp = Enc.Buscar(cFu, "NUDO")

            ' Only orders that Buscar does not find in the MAEEDO result (return value 0) are
            ' listed; those already there are skipped silently.
            If iResp = 0 Then
                'Esta en las Fichas de Clientes
                MaE.Buscar(Enc.ENDOFI, "KOEN")
                TSU.Buscar(Enc.SUDO, "KOSU")
                With Me.DataGridView1
                    ' Grid columns are the padded number, the date from column C, the provider
                    ' from column D, an empty fourth column, and the column E amount with no
                    ' decimals and digit grouping. A value in C that CDate cannot convert raises
                    ' an exception, which this method does not catch.
                    .Rows.Add(cFu, CDate(oLiExcel.Range("C" & lin.ToString).Value).ToShortDateString, oLiExcel.Range("D" & lin.ToString).Value, "", FormatNumber(oLiExcel.Range("E" & lin.ToString).Value, 0, TriState.True))
                End With
            End If

            lin += 1
            cFu = CStr(oLiExcel.Range("A" & lin.ToString).Value)

        Loop
        '====================================================
        'Cierro Libro EXCEL
        '====================================================
        oDoExcel.Workbooks(1).Saved = True
        ' Because Saved is set to True and Close is passed False, the workbook closes without a
        ' prompt and the sort applied above is not written back.
        oDoExcel.Workbooks(1).Close(False)
        oDoExcel.Quit()

        '====================================================
        'Libera Proceso del Libro EXCEL
        '====================================================
        Try
            ' Every EXCEL process with an empty window title is killed, not only the one started
            ' here. Any exception here, including one from the delete that follows, is swallowed.
            For Each foundProcess As Process In System.Diagnostics.Process.GetProcessesByName("EXCEL")
                If foundProcess.MainWindowTitle = "" Then
                    foundProcess.Kill()
                End If
            Next

            '====================================================
            'Borra Archivo
            '====================================================
            System.IO.File.Delete(Archivos(0))
        Catch ex As Exception
        End Try

        ' The label shows how many rows the grid holds after the load.
        Label1.Text = "Ordenes Pendientes: " & Me.DataGridView1.Rows.Count.ToString

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnCargarOrdenes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargarOrdenes.Click
        CargarOrdenes()
    End Sub
    ''' <summary>
    ''' Builds a new workbook with headers in row 3 and one row per grid row from row 4, then leaves
    ''' Excel visible and unsaved for the user.
    ''' </summary>
    Private Sub ExportaExcel()

        Dim oLiExcel As Microsoft.Office.Interop.Excel.Worksheet
        Dim iLin As Integer
        Dim oDoExcel As Microsoft.Office.Interop.Excel.Application
        Dim oLibro As Microsoft.Office.Interop.Excel.Workbook
        Dim sMot As String
        Dim oRow As DataGridViewRow

        oDoExcel = New Microsoft.Office.Interop.Excel.Application
        oLibro = oDoExcel.Workbooks.Add()
        oLiExcel = oLibro.ActiveSheet
        ' ====================================================
        '   Datos
        ' ====================================================
        iLin = 3
        sMot = ""
        With oLiExcel
            .Range("A" & iLin.ToString).Formula = "No.Orden"
            .Range("B" & iLin.ToString).Formula = "Fecha"
            .Range("B" & iLin.ToString).ColumnWidth = 12
            .Range("B:B").HorizontalAlignment = Excel.Constants.xlCenter
            .Range("C" & iLin.ToString).Formula = "Proveedor"
            .Range("C" & iLin.ToString).ColumnWidth = 39
            .Range("D" & iLin.ToString).Formula = "Monto"
            .Range("D" & iLin.ToString).ColumnWidth = 12
            ' ====================================================
            '   Formato Fila
            ' ====================================================
            .Range("A" & iLin.ToString & ":D" & iLin.ToString).Font.Bold = True
            .Range("A" & iLin.ToString & ":D" & iLin.ToString).Cells.HorizontalAlignment = Excel.Constants.xlCenter
        End With

        iLin = 4
        For Each oRow In DataGridView1.Rows
            With oLiExcel
                .Range("A" & iLin.ToString).Formula = oRow.Cells.Item("Numero").Value
                .Range("B" & iLin.ToString).Formula = oRow.Cells.Item("Fecha").Value
                .Range("C" & iLin.ToString).Formula = oRow.Cells.Item("Proveedor").Value
                ' The dots inserted by FormatNumber are removed, where the current culture groups
                ' digits with dots, so the cell gets a plain number. For example, 1.250.000
                ' becomes 1250000, which the format then groups again.
                .Range("D" & iLin.ToString).Formula = oRow.Cells.Item("Monto").Value.ToString.Replace(".", "")
                .Range("D" & iLin.ToString).NumberFormat = "#,##0"
            End With
            iLin += 1
        Next
        ' iLin goes back to the last row written. Three grid rows fill rows 4 to 6, the loop
        ' leaves iLin at 7, and this step makes it 6. With an empty grid the selected range
        ' becomes A4:D3.
        iLin -= 1
        With oLiExcel
            .Range("A4:D" & iLin.ToString).Select()
        End With
        ' The borders below are applied to that selection: top, bottom and right edges plus the
        ' inner vertical and horizontal lines, all thin and continuous.
        With oDoExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With oDoExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With oDoExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With oDoExcel.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With oDoExcel.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With

        oLiExcel.Range("A1").Select()

        ' Excel is made visible and not quit, so the workbook stays open for the user to save or
        ' close.
        oDoExcel.Visible = True


    End Sub

    Private Sub btnExportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportar.Click
        ExportaExcel()
    End Sub
End Class
