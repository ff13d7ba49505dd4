Imports System.IO
Imports System.Reflection
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

''' <summary>Sobre stock, cardex, compras del período y cartera.</summary>
Public Class InformesTests

    ''' <summary>
    ''' Skips the grid's placeholder row for new entries, so every count, sum and index in these
    ''' tests covers only data rows.
    ''' </summary>
    Private Shared Function Filas(g As DataGridView) As List(Of DataGridViewRow)
        Return g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList()
    End Function

    ''' <summary>
    ''' Each stock-excess test starts from its own freshly listed form, with the default filters
    ''' already applied by the list button.
    ''' </summary>
    Private Shared Function Listado() As FrmSobreStock
        Conecta()
        Dim oForm = Abre(Of FrmSobreStock)()
        oForm.BtnListar.PerformClick()
        Return oForm
    End Function

    ''' <summary>Listar, exportar a Excel, doble clic abre el cardex.</summary>
    <Fact>
    Public Sub SobreStock_ListarExportarYDobleClic()
        Dim oForm = Listado()
        Dim aFilas = Filas(oForm.DataGridView1)
        Assert.True(aFilas.Count > 5)
        ' The summary grid's first row holds the product count as text in its third cell and the
        ' total value in ValorTotalResumen; sums are compared rounded to three decimals.
        Assert.Equal("PRODUCTOS: " & aFilas.Count.ToString, oForm.DataGridView2.Rows(0).Cells(2).Value)
        Assert.Equal(aFilas.Sum(Function(r) CDbl(r.Cells("ValorTotal").Value)), CDbl(oForm.DataGridView2.Rows(0).Cells("ValorTotalResumen").Value), 3)

        ' The export reports the path of the generated file on the console, so standard output is
        ' swapped for a StringWriter to capture it. The Finally restores the console even when the
        ' export throws, so later output is not swallowed.
        Dim oSalida As New StringWriter, oConsola = Console.Out
        Console.SetOut(oSalida)
        Try
            oForm.BtnExportar.PerformClick()
        Finally
            Console.SetOut(oConsola)
        End Try
        Dim sArchivo = oSalida.ToString.Trim
        Assert.EndsWith(".xlsx", sArchivo)
        Dim oHoja As ISheet
        ' The workbook is read inside Using so the file handle is released before File.Delete at
        ' the end of the test.
        Using s = File.OpenRead(sArchivo)
            oHoja = New XSSFWorkbook(s).GetSheetAt(0)
        End Using
        ' The header sits on sheet row 4, so grid row i maps to sheet row 5 + i: the first product
        ' lands on row 5 and the tenth on row 14. Column 8 holds the over-stock value.
        Assert.Equal("CODIGO", oHoja.GetRow(4).GetCell(1).StringCellValue)
        For i = 0 To aFilas.Count - 1
            Dim oFila = oHoja.GetRow(5 + i)
            Assert.Equal(aFilas(i).Cells("Codigo").Value.ToString, oFila.GetCell(1).StringCellValue)
            Assert.Equal(aFilas(i).Cells("Descripcion").Value.ToString, oFila.GetCell(2).StringCellValue)
            Assert.Equal(CDbl(aFilas(i).Cells("Stock").Value), oFila.GetCell(3).NumericCellValue)
            Assert.Equal(CDbl(aFilas(i).Cells("ValorSobreStock").Value), oFila.GetCell(8).NumericCellValue, 3)
        Next
        ' No row may follow the last product, so the export writes no totals or trailing rows
        ' after the data.
        Assert.Null(oHoja.GetRow(5 + aFilas.Count))
        File.Delete(sArchivo)

        Dim oCardex As FrmCardex = Nothing, nMovs As Integer
        ' The double-click handler is private, so it is invoked through reflection on grid row 1.
        ' The callback receives the form that opens, keeps the cardex and its row count, and
        ' closes it so the call can return.
        Durante(Sub() GetType(FrmSobreStock).GetMethod("DataGridView1_CellMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm,
                    {oForm.DataGridView1, New DataGridViewCellMouseEventArgs(1, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))}),
                Sub(f)
                    oCardex = TryCast(f, FrmCardex)
                    nMovs = oCardex.DataGridView1.Rows.Count
                    f.Close()
                End Sub)
        ' Both labels must describe the clicked row (index 1): code and description for the
        ' product, and the branch code from the first cell. Only the start of the branch label is
        ' checked.
        Assert.Equal("Producto: " & aFilas(1).Cells("Codigo").Value.ToString & " - " & aFilas(1).Cells("Descripcion").Value.ToString, oCardex.Label2.Text)
        Assert.StartsWith("Sucursal: " & aFilas(1).Cells(0).Value.ToString & " - ", oCardex.Label1.Text)
        Assert.True(nMovs > 5)
        oForm.Hide()
    End Sub

    ''' <summary>Media = venta / meses de muestra, meses = stock / media, sobre stock sobre los meses elegidos.</summary>
    <Fact>
    Public Sub SobreStock_MesesDeStockYFiltros()
        Dim oForm = Listado()
        ' Every listed row is checked against the default 12-month sample. With stock 60 and sales
        ' 120, media is 10 and meses is 6. With nMeses 3 and a total value of 600, the excess is
        ' (60 - 30) * 600 / 60 = 300, which leaves Valor at 300.
        Dim Revisa = Sub(nMeses As Integer)
                         Assert.NotEmpty(Filas(oForm.DataGridView1))
                         For Each r In Filas(oForm.DataGridView1)
                             Dim st As Double = r.Cells("Stock").Value, media As Double = r.Cells("Media").Value, total As Double = r.Cells("ValorTotal").Value
                             Assert.Equal(CDbl(r.Cells("Venta").Value) / 12, media, 6)
                             Assert.Equal(st / media, CDbl(r.Cells("Meses").Value), 6)
                             ' Only rows with at least nMeses months of stock may be listed.
                             Assert.True(CDbl(r.Cells("Meses").Value) >= nMeses)
                             Assert.Equal(Math.Max(0, (st - nMeses * media) * total / st), CDbl(r.Cells("ValorSobreStock").Value), 3)
                             Assert.Equal(total, CDbl(r.Cells("Valor").Value) + CDbl(r.Cells("ValorSobreStock").Value), 3)
                         Next
                     End Sub
        ' The default horizon is checked as 3 months. Index 6 is checked as 6 months, a stricter
        ' threshold, so fewer rows remain.
        Revisa(3)
        Dim nTodas = Filas(oForm.DataGridView1).Count
        oForm.CmbMeses.SelectedIndex = 6
        Revisa(6)
        Assert.True(Filas(oForm.DataGridView1).Count < nTodas)

        ' Changing a combo filters the grid at once, without pressing the list button. A branch is
        ' chosen by name, and its rows carry the branch code in the first cell.
        oForm.CmbSucursales.SelectedItem = "CASA MATRIZ CHILLAN"
        Assert.All(Filas(oForm.DataGridView1), Sub(r) Assert.Equal("CH", r.Cells(0).Value.ToString))
        oForm.CmbSucursales.SelectedIndex = 0
        oForm.CmbMeses.SelectedIndex = 0
        oForm.CmbSuperfamilia.SelectedItem = "PINTURAS"
        oForm.CmbFamilia.SelectedItem = "LATEX"
        ' One product can appear once per branch, hence Distinct before comparing with the single
        ' expected code.
        Assert.Equal({"PI0001"}, Filas(oForm.DataGridView1).Select(Function(r) r.Cells("Codigo").Value.ToString).Distinct())
        oForm.BtnBorrarFiltro.PerformClick()
        oForm.CmbMarca.SelectedItem = "BOSCH"
        Assert.Equal({"FE0004"}, Filas(oForm.DataGridView1).Select(Function(r) r.Cells("Codigo").Value.ToString).Distinct())
        oForm.BtnBorrarFiltro.PerformClick()
        Dim nSinTexto = Filas(oForm.DataGridView1).Count
        ' A single short word leaves the row count unchanged, while two words narrow the list to
        ' one product; the test pins both behaviours.
        oForm.TxtFiltro.Text = "cab"
        Assert.Equal(nSinTexto, Filas(oForm.DataGridView1).Count)
        oForm.TxtFiltro.Text = "cable 12"
        Assert.Equal({"EL0001"}, Filas(oForm.DataGridView1).Select(Function(r) r.Cells("Codigo").Value.ToString).Distinct())
        oForm.Hide()
    End Sub

    ''' <summary>Recalcular: media = venta / ((meses de muestra * 30 - días de quiebre) / 30), cada fila con su propia sucursal; el valor sigue al sobre stock.</summary>
    <Fact>
    Public Sub SobreStock_RecalcularMedia_UsaLaSucursalDeCadaFila()
        Dim oForm = Listado()
        oForm.CmbMarca.SelectedItem = "BOSCH"
        Dim aFilas = Filas(oForm.DataGridView1)
        ' That brand yields three rows, one product across its branches.
        Assert.Equal(3, aFilas.Count)
        ' A right-click on row 1 picks the row the context menu acts on. The menu is closed before
        ' its item is clicked so it does not stay open.
        GetType(FrmSobreStock).GetMethod("DataGridView1_CellMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm,
            {oForm.DataGridView1, New DataGridViewCellMouseEventArgs(1, 1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))})
        oForm.ContextMenuStrip1.Close()
        oForm.RecalculaMediaMenuItem.PerformClick()
        ' With the 12-month sample there are 360 days. Sales of 110 with 30 break days give (360 -
        ' 30) / 30 = 11 months and a media of 10. The break days come from the row's own branch.
        Assert.Equal(CDbl(aFilas(1).Cells("Venta").Value) / ((360 - oForm.CalculaQuiebre(12, aFilas(1).Cells(0).Value.ToString, "FE0004")) / 30), CDbl(aFilas(1).Cells("Media").Value), 6)
        ' Revisa presses the recalculate-all button and checks every row against its own branch's
        ' break days. After recalculation, Valor plus ValorSobreStock must still add up to
        ' ValorTotal.
        Dim Revisa = Sub(nMeses As Integer)
                         oForm.BtnRecalcularMedia.PerformClick()
                         For Each r In aFilas
                             Dim nQuiebre = oForm.CalculaQuiebre(nMeses, r.Cells(0).Value.ToString, r.Cells("Codigo").Value.ToString)
                             Dim media = CDbl(r.Cells("Venta").Value) / ((nMeses * 30 - nQuiebre) / 30)
                             Assert.Equal(media, CDbl(r.Cells("Media").Value), 6)
                             Assert.Equal(CDbl(r.Cells("Stock").Value) / media, CDbl(r.Cells("Meses").Value), 6)
                             Assert.Equal(CDbl(r.Cells("ValorTotal").Value), CDbl(r.Cells("Valor").Value) + CDbl(r.Cells("ValorSobreStock").Value), 3)
                         Next
                     End Sub
        Revisa(12)
        ' EL0001 en CO tiene días de quiebre: el sobre stock recalculado cambia, y el valor y el resumen con él.
        oForm.BtnBorrarFiltro.PerformClick()
        oForm.TxtFiltro.Text = "cable 12"
        aFilas = Filas(oForm.DataGridView1)
        ' Locates the row of branch CO, whose break days make its recalculated excess differ from
        ' the plain one.
        Dim nFila = aFilas.FindIndex(Function(r) r.Cells(0).Value.ToString = "CO")
        Llama(oForm, "DataGridView1_CellMouseClick", oForm.DataGridView1, New DataGridViewCellMouseEventArgs(1, nFila, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        oForm.ContextMenuStrip1.Close()
        oForm.RecalculaMediaMenuItem.PerformClick()
        Assert.Equal(CDbl(aFilas(nFila).Cells("ValorTotal").Value), CDbl(aFilas(nFila).Cells("Valor").Value) + CDbl(aFilas(nFila).Cells("ValorSobreStock").Value), 3)
        ' After a single-row recalculation, the summary's ValorResumen must equal the new sum of
        ' Valor over the visible rows.
        Assert.Equal(aFilas.Sum(Function(r) CDbl(r.Cells("Valor").Value)), CDbl(oForm.DataGridView2.Rows(0).Cells("ValorResumen").Value), 3)
        Revisa(12)
        ' Con 6 meses de muestra la venta es de 6 meses y la media se saca sobre ellos.
        oForm.ComboBox2.SelectedIndex = 1
        ' Changing the sample length requires listing again, because the sales column itself is
        ' reloaded for the new period.
        oForm.BtnListar.PerformClick()
        aFilas = Filas(oForm.DataGridView1)
        Assert.NotEmpty(aFilas)
        Revisa(6)
        oForm.Hide()
    End Sub

    ''' <summary>Entradas suman, salidas restan, en orden de fecha, hasta la fecha tope.</summary>
    <Fact>
    Public Sub Cardex_SaldoCorrienteHastaLaFecha()
        Conecta()
        ' The form is built without being shown; CargaMovimiento alone fills the labels and the
        ' grid for a branch, a product and a cutoff date.
        Dim oForm As New FrmCardex
        Dim dTope = Today.AddDays(-100)
        oForm.CargaMovimiento("CO", "FE0004", dTope)
        Assert.Equal("Sucursal: CO - SUCURSAL CONCEPCION", oForm.Label1.Text)
        Assert.Equal("Producto: FE0004 - TALADRO PERCUTOR 650W", oForm.Label2.Text)
        Dim aFilas = Filas(oForm.DataGridView1)
        Assert.True(aFilas.Count > 5)
        ' The running balance starts at zero. After each movement it must equal StockFisico, dates
        ' must never decrease, and no date may pass the cutoff.
        Dim nSaldo As Double = 0, dAnterior = Date.MinValue
        For Each r In aFilas
            Dim dFecha = CDate(r.Cells("Fecha").Value), nMov As Double = r.Cells("Movimiento").Value
            Assert.True(dFecha >= dAnterior AndAlso dFecha <= dTope)
            ' Sales (FCV, BLV) subtract their quantity and receipts (GRC) add it. FCC is only
            ' required to be non-negative.
            Select Case r.Cells("Tipo").Value.ToString
                Case "FCV", "BLV" : Assert.Equal(-CDbl(r.Cells("Cantidad").Value), nMov)
                Case "GRC" : Assert.Equal(CDbl(r.Cells("Cantidad").Value), nMov)
                Case "FCC" : Assert.True(nMov >= 0)
            End Select
            nSaldo += nMov
            Assert.Equal(nSaldo, CDbl(r.Cells("StockFisico").Value), 6)
            dAnterior = dFecha
        Next
        ' Requiring both an entry and an exit keeps the balance check from passing on
        ' one-directional data.
        Assert.Contains(aFilas, Function(r) CDbl(r.Cells("Movimiento").Value) > 0)
        Assert.Contains(aFilas, Function(r) CDbl(r.Cells("Movimiento").Value) < 0)
        oForm.Dispose()
    End Sub

    ''' <summary>
    ''' Checks that the start date defaults to the first day of the current month before overwriting
    ''' it. ToDictionary fails on a repeated entity, so each supplier must appear in only one row.
    ''' </summary>
    Private Shared Function Compras(dDesde As Date, dHasta As Date) As Dictionary(Of String, Double)
        Conecta()
        Dim oForm = Abre(Of FrmComprasDelPeriodo)()
        Assert.Equal(New Date(Today.Year, Today.Month, 1), oForm.DTDesde.Value.Date)
        oForm.DTDesde.Value = dDesde
        oForm.DTHasta.Value = dHasta
        oForm.BtnGenerar.PerformClick()
        Dim d = Filas(oForm.DataGridView1).ToDictionary(Function(r) r.Cells("Entidad").Value.ToString, Function(r) CDbl(r.Cells("Neto").Value))
        For Each r In Filas(oForm.DataGridView1)
            ' Neto plus IVA must equal Bruto on every supplier row.
            Assert.Equal(CDbl(r.Cells("Neto").Value) + CDbl(r.Cells("IVA").Value), CDbl(r.Cells("Bruto").Value), 3)
        Next
        ' The summary shows the sum of Neto formatted with two decimals and a leading digit.
        Assert.Equal(FormatNumber(d.Values.Sum(), 2, TriState.True), oForm.DataGridView2.Rows(0).Cells(2).Value)
        oForm.Close()
        Return d
    End Function

    ''' <summary>Neto por proveedor del período, de mayor a menor bruto.</summary>
    <Fact>
    Public Sub ComprasDelPeriodo_NetoIvaBrutoPorProveedor()
        Dim d = Compras(Today.AddDays(-75), Today)
        ' Keys are compared in grid order, so this also fixes the descending order by gross
        ' amount.
        Assert.Equal({"76222222", "07654321", "76333333", "76111111"}, d.Keys.ToArray())
        ' A single day twenty years back has no purchases and must yield an empty dictionary.
        Assert.Empty(Compras(Today.AddYears(-20), Today.AddYears(-20)))
    End Sub

    ''' <summary>Una GRC facturada por una FCC del período no se cuenta dos veces; una aún sin facturar, sí.</summary>
    <Fact>
    Public Sub ComprasDelPeriodo_GuiaFacturadaNoSeCuentaDosVeces()
        ' Sembrado: la GRC del proveedor s (1 a 4) de hace dos meses es de hace 64 + s días; su FCC, de hace 62 + s.
        Dim d = Compras(Today.AddDays(-68), Today.AddDays(-66))
        ' In the window from 68 to 66 days back, the GRCs of suppliers 2, 3 and 4 fall inside (66,
        ' 67 and 68 days) and supplier 1's (65) does not. Only supplier 4's FCC (66) falls inside,
        ' so that guide counts once through its invoice, while the other two guides count on their
        ' own. Supplier 1 has nothing, hence the missing key.
        Assert.Equal(960000, d("07654321"))
        Assert.Equal(760000 + 290000 + 30000 + 52500, d("76222222"))
        Assert.Equal(449700 + 129800, d("76333333"))
        Assert.False(d.ContainsKey("76111111"))
    End Sub

    ''' <summary>
    ''' Reads the Y value of the first point of the given series, which these charts use for the
    ''' shown month.
    ''' </summary>
    Private Shared Function Valor(c As DataVisualization.Charting.Chart, nSerie As Integer) As Double
        Return c.Series(nSerie).Points(0).YValues(0)
    End Function

    ''' <summary>Años y meses con órdenes, gráficos por familia y por proveedor, un comprador por lado con la barra.</summary>
    <Fact>
    Public Sub Cartera_MesesGraficosYCompradores()
        Conecta()
        ' The form should open on the year and month of the most recent order, here the one dated
        ' a week back; the names follow Spanish months in order.
        Dim dUltimaOC = Today.AddDays(-7)
        Dim aMeses = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}
        ' Una tercera compradora con una orden pequeña en el mes mostrado, sólo durante esta prueba.
        Sql("INSERT INTO TABFU (KOFU, NOKOFU, PWFU, MODALIDAD) VALUES ('ANA', 'ANA TORRES', '', '')")
        ' The order line is one unit worth 4500 for the extra buyer, dated through parameter @p0.
        ' The Finally deletes both inserted rows even if an assertion fails.
        Sql("INSERT INTO MAEDDO (TIDO, NUDO, ENDO, ENDOFI, SULIDO, KOFULIDO, TIPR, KOPRCT, CAPRCO1, VANELI, FEEMLI) VALUES ('OCC', '0000009999', '76111111', '76111111', 'CH', 'ANA', 'FPN', 'FE0001', 1, 4500, @p0)", dUltimaOC)
        Try
            Dim oForm = Abre(Of FrmGestionCartera)()
            Assert.Equal(dUltimaOC.Year, CInt(oForm.CmbAnos.Text))
            Assert.Equal(aMeses(dUltimaOC.Month - 1), oForm.CmbMeses.Text)
            Dim aPorFamilia = oForm.Chart2.Series(0).Points.Select(Function(p) p.LegendText).ToList()
            Assert.NotEmpty(aPorFamilia)
            ' Per-family legend texts end with " - " followed by the family name.
            Assert.Contains(aPorFamilia, Function(s) s.EndsWith(" - FERRETERIA"))

            ' With three buyers in the month, the bar's maximum is 2 and two buyer charts are
            ' shown side by side.
            Assert.Equal(2, oForm.HScrollBar1.Maximum)
            Dim sPrimero = oForm.ChartC1B.Titles(0).Text, sSegundo = oForm.ChartC2B.Titles(0).Text
            Assert.NotEqual(sPrimero, sSegundo)
            ' The first buyer chart's value must match series 1 of the main chart.
            Assert.Equal(Valor(oForm.Chart1, 1), Valor(oForm.ChartC1B, 0))
            oForm.HScrollBar1.Value = 1
            ' Setting Value does not raise Scroll, so the private handler is invoked by
            ' reflection. After one step the left chart shows the former right-hand buyer and the
            ' right chart shows the new one.
            GetType(FrmGestionCartera).GetMethod("HScrollBar1_Scroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, {oForm.HScrollBar1, New ScrollEventArgs(ScrollEventType.LargeIncrement, 1)})
            Assert.Equal(sSegundo, oForm.ChartC1B.Titles(0).Text)
            Assert.Equal("Compras de ANA TORRES", oForm.ChartC2B.Titles(0).Text)
            ' The extra buyer bought a single family, so it takes the whole share; the decimal
            ' comma follows the culture the form formats with.
            Assert.Equal({"100,00% - FERRETERIA"}, oForm.ChartC2T.Series(0).Points.Select(Function(p) p.LegendText))

            ' Switching to per-supplier regroups the same purchases, so the total must not change.
            ' The switch also retitles the chart and resets the bar to 0.
            Dim nFamilias = oForm.Chart2.Series(0).Points.Sum(Function(p) p.YValues(0))
            oForm.BtnPorProveedor.PerformClick()
            Assert.Equal("PROVEEDORES", oForm.Chart2.Series(0).Name)
            Assert.Equal(nFamilias, oForm.Chart2.Series(0).Points.Sum(Function(p) p.YValues(0)), 3)
            Assert.Contains(oForm.Chart2.Series(0).Points, Function(p) p.LegendText.EndsWith(" - FERRETERIA INDUSTRIAL SPA"))
            Assert.Equal("Compras Por Proveedor", oForm.ChartC1T.Titles(0).Text)
            Assert.Equal(0, oForm.HScrollBar1.Value)
            oForm.Close()
        Finally
            Sql("DELETE FROM MAEDDO WHERE KOFULIDO = 'ANA'")
            Sql("DELETE FROM TABFU WHERE KOFU = 'ANA'")
        End Try
    End Sub

    ''' <summary>La meta del mes se graba en Metas.dat y se lee al abrir de nuevo; una meta no numérica no cambia nada.</summary>
    <Fact>
    Public Sub Cartera_MetaGrabadaYLeidaDeMetasDat()
        Conecta()
        ' Meta presses the change-goal button. In the dialog that opens it types into its first
        ' TextBox and presses its AcceptButton.
        Dim Meta = Sub(oForm As FrmGestionCartera, sTexto As String)
                       Durante(Sub() oForm.BtnCambiarMeta.PerformClick(),
                               Sub(f)
                                   f.Controls.OfType(Of TextBox).First.Text = sTexto
                                   f.AcceptButton.PerformClick()
                               End Sub)
                   End Sub
        Dim oPrimera = Abre(Of FrmGestionCartera)()
        ' A random value with a half makes a value left by an earlier run unlikely to match, and
        ' shows that decimals survive storage.
        Dim nMeta As Double = New Random().Next(100, 999) + 0.5
        Meta(oPrimera, nMeta.ToString)
        Assert.Equal(nMeta, Valor(oPrimera.Chart1, 0))
        Dim sArchivo = Path.Combine(Application.UserAppDataPath, "Metas.dat")
        ' The file stores month=value, keyed by the number of the month shown and written with the
        ' current culture's ToString.
        Assert.Contains(Today.AddDays(-7).Month.ToString & "=" & nMeta.ToString, File.ReadAllText(sArchivo))
        Meta(oPrimera, "mucho")
        ' A non-numeric goal leaves both the chart and the stored value unchanged.
        Assert.Equal(nMeta, Valor(oPrimera.Chart1, 0))
        oPrimera.Close()

        Dim oSegunda = Abre(Of FrmGestionCartera)()
        ' A second instance must read the goal back from the file when it opens. Another month
        ' with no goal must show 0.
        Assert.Equal(nMeta, Valor(oSegunda.Chart1, 0))
        oSegunda.CmbMeses.SelectedIndex = 1
        Assert.Equal(0, Valor(oSegunda.Chart1, 0))
        oSegunda.Close()
    End Sub

End Class
