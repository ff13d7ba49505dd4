Imports System.IO
Imports System.Reflection
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

''' <summary>
''' Las órdenes pendientes leídas de una planilla (FrmListarOC) y la orden XML
''' de un proveedor pasada a archivo CSV de carga (frmPreviewXLM).
''' </summary>
Public Class PlanillasTests

    ''' <summary>
    ''' The datos folder three levels above the test binaries' folder holds the sample XML orders.
    ''' </summary>
    Private Shared ReadOnly Datos As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "datos"))

    Private Shared Function CarpetaNueva() As String
        ' A GUID-named folder under the temp path keeps each test's files apart.
        Dim sCarpeta = Path.Combine(Path.GetTempPath(), "gcompra-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sCarpeta)
        Return sCarpeta
    End Function

    ''' <summary>Planilla .xls con títulos en la fila 1; cada fila: número, sucursal, fecha, proveedor, monto (Nothing deja la fila en blanco).</summary>
    Private Shared Function Planilla(sCarpeta As String, ParamArray filas()() As Object) As String
        ' Each row array holds number, date, supplier and amount, and the branch is always CH. A
        ' Nothing entry skips sheet row i + 1, leaving it blank.
        Dim oLibro As New HSSFWorkbook
        Dim oHoja = oLibro.CreateSheet("Ordenes")
        Dim oFecha = oLibro.CreateCellStyle()
        oFecha.DataFormat = oLibro.CreateDataFormat().GetFormat("dd-mm-yyyy")
        Dim oTitulos = oHoja.CreateRow(0)
        For i = 0 To 4
            oTitulos.CreateCell(i).SetCellValue({"Numero", "Sucursal", "Fecha", "Proveedor", "Monto"}(i))
        Next
        For i = 0 To filas.Length - 1
            If filas(i) Is Nothing Then Continue For
            Dim oFila = oHoja.CreateRow(i + 1)
            ' A string number is written as a text cell, which the s/n test uses.
            If TypeOf filas(i)(0) Is String Then oFila.CreateCell(0).SetCellValue(CStr(filas(i)(0))) Else oFila.CreateCell(0).SetCellValue(CDbl(filas(i)(0)))
            oFila.CreateCell(1).SetCellValue("CH")
            oFila.CreateCell(2).SetCellValue(CDate(filas(i)(1)))
            oFila.GetCell(2).CellStyle = oFecha
            oFila.CreateCell(3).SetCellValue(CStr(filas(i)(2)))
            oFila.CreateCell(4).SetCellValue(CDbl(filas(i)(3)))
        Next
        ' The file name carries today's date in yyyyMMdd form.
        Dim sArchivo = Path.Combine(sCarpeta, "Ordenes_de_compra_" & Now.ToString("yyyyMMdd") & ".xls")
        Using oStream = File.Create(sArchivo)
            oLibro.Write(oStream)
        End Using
        Return sArchivo
    End Function

    ''' <summary>Planilla de conversiones (hoja Hoja1, columnas Random e Ixlero) anotada en el INI donde la busca frmPreviewXLM.</summary>
    Private Shared Sub Conversiones(primerIxlero As Object)
        ' Row 1 maps Random 1001 to the given Ixlero, or leaves that cell empty when Nothing is
        ' passed; the empty cell triggers the warning checked in the missing-code test. Row 2 maps
        ' 1002 to 55.
        Dim oLibro As New HSSFWorkbook
        Dim oHoja = oLibro.CreateSheet("Hoja1")
        oHoja.CreateRow(0).CreateCell(0).SetCellValue("Random")
        oHoja.GetRow(0).CreateCell(1).SetCellValue("Ixlero")
        oHoja.CreateRow(1).CreateCell(0).SetCellValue(1001)
        If primerIxlero IsNot Nothing Then oHoja.GetRow(1).CreateCell(1).SetCellValue(CDbl(primerIxlero))
        oHoja.CreateRow(2).CreateCell(0).SetCellValue(1002)
        oHoja.GetRow(2).CreateCell(1).SetCellValue(55)
        Dim sArchivo = Path.Combine(CarpetaNueva(), "Conversiones.xls")
        Using oStream = File.Create(sArchivo)
            oLibro.Write(oStream)
        End Using
        ' The path is written into sArcConf under section General, key Conversiones.
        Call New cIniArray().IniWrite(sArcConf, "General", "Conversiones", sArchivo)
    End Sub

    Private Shared Function Filas(oGrilla As DataGridView) As String()
        ' Each grid row becomes its cell values joined by "|"; an empty cell gives an empty field.
        Return oGrilla.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray
    End Function

    <Fact>
    Public Sub ListarOC_PlanillaEnCarpetaElegida_ListaPendientesOrdenadasYExporta()
        Conecta()
        Dim sCarpeta = CarpetaNueva()
        Dim dHoy = Today
        ' 1049 y 1052 ya son OCC en MAEEDO; 1049, la menor, no queda en la fila 2 hasta ordenar.
        ' La fila en blanco termina la lista: 1099, pendiente, no se lee.
        Dim sArchivo = Planilla(sCarpeta,
            {1060.0, dHoy, "PINTURAS DEL SUR S.A.", 1250000.0},
            {1052.0, dHoy, "FERRETERIA INDUSTRIAL SPA", 80000.0},
            {1053.0, dHoy.AddDays(-3), "DISTRIBUIDORA ELECTRICA LTDA", 45500.0},
            {1049.0, dHoy.AddDays(-9), "FERRETERIA INDUSTRIAL SPA", 10000.0},
            {1055.0, dHoy.AddDays(-1), "FERRETERIA INDUSTRIAL SPA", 7300.0},
            Nothing,
            {1099.0, dHoy, "PINTURAS DEL SUR S.A.", 1.0})
        Dim oForm = Abre(Of FrmListarOC)()
        ' Elige answers the folder dialog, and the chosen path ends up in the global sCarpetacsv.
        Durante(Sub() oForm.btnDirectorio.PerformClick(), Elige(sCarpeta))
        Assert.Equal(sCarpeta, sCarpetacsv)
        Assert.Empty(Durante(Sub() oForm.btnCargarOrdenes.PerformClick()))

        ' The rows left are sorted by number, padded to ten digits, with amounts in dotted
        ' thousands; the fourth field is empty.
        Assert.Equal({"0000001053|" & dHoy.AddDays(-3).ToShortDateString & "|DISTRIBUIDORA ELECTRICA LTDA||45.500",
                      "0000001055|" & dHoy.AddDays(-1).ToShortDateString & "|FERRETERIA INDUSTRIAL SPA||7.300",
                      "0000001060|" & dHoy.ToShortDateString & "|PINTURAS DEL SUR S.A.||1.250.000"}, Filas(oForm.DataGridView1))
        Assert.Equal("Ordenes Pendientes: 3", oForm.Label1.Text)
        ' After loading, the spreadsheet no longer exists in the folder.
        Assert.False(File.Exists(sArchivo))

        Dim oSalida As New StringWriter, oConsola = Console.Out
        Console.SetOut(oSalida)
        Try
            Durante(Sub() oForm.btnExportar.PerformClick())
        Finally
            Console.SetOut(oConsola)
        End Try
        Dim oHoja As ISheet
        ' Here the reported path is opened as a stream inside Using, so the file handle is
        ' released after reading.
        Using oStream = File.OpenRead(oSalida.ToString.Trim)
            oHoja = New XSSFWorkbook(oStream).GetSheetAt(0)
        End Using
        Assert.Equal("No.Orden", oHoja.GetRow(2).GetCell(0).StringCellValue)
        For i = 0 To 2
            Dim oFila = oForm.DataGridView1.Rows(i)
            Assert.Equal(CDbl(oFila.Cells("Numero").Value), oHoja.GetRow(3 + i).GetCell(0).NumericCellValue)
            Assert.Equal(CStr(oFila.Cells("Fecha").Value), oHoja.GetRow(3 + i).GetCell(1).StringCellValue)
            Assert.Equal(CStr(oFila.Cells("Proveedor").Value), oHoja.GetRow(3 + i).GetCell(2).StringCellValue)
            ' The grid shows amounts with thousands dots, so the dots are removed before the value
            ' is compared with the numeric cell.
            Assert.Equal(CDbl(CStr(oFila.Cells("Monto").Value).Replace(".", "")), oHoja.GetRow(3 + i).GetCell(3).NumericCellValue)
        Next
        ' Only three data rows, rows 3 to 5, are written.
        Assert.Null(oHoja.GetRow(6))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub ListarOC_SinPlanillaOConTextoEnLaFila2_NoListaNada()
        Conecta()
        Dim sCarpeta = CarpetaNueva()
        Dim oForm = Abre(Of FrmListarOC)()
        Durante(Sub() oForm.btnDirectorio.PerformClick(), Elige(sCarpeta))
        ' With no spreadsheet in the folder, nothing is listed and the counter is left without a
        ' number.
        oForm.btnCargarOrdenes.PerformClick()
        Assert.Equal(0, oForm.DataGridView1.Rows.Count)
        Assert.Equal("Ordenes Pendientes: ", oForm.Label1.Text)

        ' Ordenada, la fila 2 queda con el texto "s/n" (el texto va tras los números); sin número no se consulta MAEEDO.
        Dim sArchivo = Planilla(sCarpeta, {"s/n", Today, "FERRETERIA INDUSTRIAL SPA", 5000.0})
        Assert.Empty(Durante(Sub() oForm.btnCargarOrdenes.PerformClick()))
        Assert.Equal(0, oForm.DataGridView1.Rows.Count)
        ' Here the counter shows 0 because a spreadsheet was read, unlike the case with no file.
        Assert.Equal("Ordenes Pendientes: 0", oForm.Label1.Text)
        Assert.False(File.Exists(sArchivo))
        oForm.Close()
    End Sub

    <Fact>
    Public Sub PreviewXML_OrdenMapeadaPorTABCODAL_EscribeElCSVYCopia()
        Conecta()
        ' Ixlero 77 in the first data row means no warning is shown.
        Conversiones(77)
        Dim sCarpeta = CarpetaNueva()
        Dim oForm = Abre(Of frmPreviewXLM)()
        Durante(Sub() oForm.btnSeleccionarCarpeta.PerformClick(), Elige(sCarpeta))
        Assert.Empty(Durante(Sub() oForm.btnCargarOC.PerformClick(), Elige(Path.Combine(Datos, "OC_4500123.xml"))))

        Assert.Equal("Orden de Compra: 4500123", oForm.Text)
        ' The columns are supplier code, product code from TABCODAL, description, quantity, unit
        ' and price.
        Assert.Equal({"P-1001|FE0001|MARTILLO 16OZ MANGO MADERA|12|UN|125,00",
                      "P-1003|FE0003|TORNILLO VOLC 6X1 X100|3|CJ|2.333,33",
                      "P-1002|FE0002|ALICATE 8 PULGADAS|40|UN|3.250,00"},
                     oForm.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
        Assert.True(oForm.btnGenerar.Enabled)

        oForm.ListView1.Items(1).Selected = True
        oForm.CopiarCódigoToolStripMenuItem.PerformClick()
        Assert.Equal("P-1003", Clipboard.GetText)
        oForm.CopiarDescripciónToolStripMenuItem.PerformClick()
        Assert.Equal("TORNILLO VOLC 6X1 X100", Clipboard.GetText)

        oForm.btnGenerar.PerformClick()
        ' Prices are written with a dot as the decimal separator and no trailing zeros: 125,
        ' 2333.33 and 3250.
        Assert.Equal({"FE0001;12;12;1;   ;125;20240315;",
                      "FE0003;3;3;1;   ;2333.33;20240315;",
                      "FE0002;40;40;1;   ;3250;20240315;"}, File.ReadAllLines(Path.Combine(sCarpeta, "oc_4500123.csv")))
        ' After the CSV is written, the list is emptied and Generar is disabled.
        Assert.Equal(0, oForm.ListView1.Items.Count)
        Assert.False(oForm.btnGenerar.Enabled)
        oForm.Close()
    End Sub

    <Fact>
    Public Sub PreviewXML_CodigoSinTABCODAL_QuedaEnBlancoYNoDejaGenerar()
        Conecta()
        Conversiones(Nothing)
        Dim oForm = Abre(Of frmPreviewXLM)()
        Dim mensajes = Durante(Sub() oForm.btnCargarOC.PerformClick(), Elige(Path.Combine(Datos, "OC_4500124.xml")))
        ' La planilla de conversiones sin Ixlero en su primera fila solo avisa.
        Assert.Equal({"Asegurese que la primera linea de datos tenga valores numericos en el campo Random y Ixlero"}, mensajes)
        ' P-9999 has no TABCODAL row, so its product cell is empty and Generar stays disabled.
        Assert.Equal({"FE0001", "", "FE0002"}, oForm.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
        Assert.Equal("P-9999", oForm.ListView1.Items(1).Text)
        Assert.False(oForm.btnGenerar.Enabled)

        ' Otra orden con todos sus códigos vuelve a dejar generar.
        Durante(Sub() oForm.btnCargarOC.PerformClick(), Elige(Path.Combine(Datos, "OC_4500123.xml")))
        Assert.Equal("FE0003", oForm.ListView1.Items(1).SubItems(1).Text)
        Assert.True(oForm.btnGenerar.Enabled)
        oForm.Close()
    End Sub

End Class
