Imports System.Reflection

''' <summary>
''' La selección de productos (frmFiltrado), la lista de compras de la ventana
''' principal con la memoria (FrmMostrarMemoria) y las compras de un producto en un mes (frmCompras).
''' </summary>
Public Class ListaComprasTests

    ''' <summary>Como deja el arranque los globales que estas pantallas leen.</summary>
    Private Shared Sub Prepara()
        ' Reproduces the startup globals these screens read: the product table, an empty selection
        ' and memory, and no chosen branch. Every test calls it first because the globals are
        ' shared.
        Conecta()
        oBusqueda = New clsTablaMAEPR
        oBusqueda.ConnectionString = sConexion
        ' COALESCE keeps the block flag from coming back null, so it is a space for unblocked
        ' products.
        oBusqueda.EjecutaQry("SELECT KOPR,NOKOPR,STFI1,STFI2,COALESCE(BLOQUEAPR,' ') AS BLOQUEAPR,FMPR,PFPR,HFPR,MRPR FROM MAEPR WITH (NOLOCK)")
        cSeleccion.Clear()
        Memoria.Clear()
        SucursalSeleccionada = ""
    End Sub

    ''' <summary>
    ''' Item texts joined by commas in their displayed order, so assertions check both content and
    ''' order.
    ''' </summary>
    Private Shared Function Codigos(oLista As ListView) As String
        Return String.Join(",", oLista.Items.Cast(Of ListViewItem).Select(Function(x) x.Text))
    End Function

    ''' <summary>Como Durante, pero los MsgBox se contestan con Aceptar.</summary>
    <Fact>
    Public Sub Filtrado_FamiliaPalabrasDocumentoYProveedor_DevuelveLosMarcados()
        Prepara()
        Dim f = Abre(Of frmFiltrado)()
        f.cmbSuperfamilia.SelectedItem = "FERRETERIA"
        f.cmbFamilia.SelectedItem = "HERRAMIENTAS"
        f.btnFiltrar.PerformClick()
        ' Superfamily and family give three tools, and the subfamily narrows them to two.
        ' BtnLimpiar resets the filters.
        Assert.Equal("FE0001,FE0002,FE0004", Codigos(f.ListView1))
        f.cmbSubFamilia.SelectedItem = "MANUALES"
        f.btnFiltrar.PerformClick()
        Assert.Equal("FE0001,FE0002", Codigos(f.ListView1))
        f.BtnLimpiar.PerformClick()
        f.cmbMarcas.SelectedItem = "PHILIPS"
        f.btnFiltrar.PerformClick()
        Assert.Equal("EL0003", Codigos(f.ListView1))
        f.CHBMostrarBloqueados.Checked = True
        f.btnFiltrar.PerformClick()
        ' Blocked products stay hidden unless the checkbox is on.
        Assert.Equal("EL0003,EL0004", Codigos(f.ListView1))
        f.BtnLimpiar.PerformClick()
        f.TextBox1.Text = "thhn 14"
        ' The text filter applies while typing, without the filter button.
        Assert.Equal("EL0002", Codigos(f.ListView1))
        f.TextBox1.Text = ""
        f.btnFiltrar.PerformClick()

        ' Un documento trae sus líneas y deja elegida su sucursal.
        f.cmbTipoDocumento.SelectedIndex = f.cmbTipoDocumento.FindString("OCC")
        ' NUDO is stored zero-padded, while the box takes the number without leading zeros.
        ' BuscaDocumento is private and is called by name.
        f.TextBox2.Text = CStr(Sql("SELECT MIN(NUDO) FROM MAEDDO WHERE TIDO = 'OCC' AND KOPRCT = 'EL0001'")).TrimStart("0"c)
        Llama(f, "BuscaDocumento")
        Assert.Equal("EL0001,EL0002,EL0003,EL0004", Codigos(f.ListView1))
        Assert.NotEqual("<Todas>", f.cmbSucursales.Text)

        ' Proveedor asignado a los marcados; sin marcados, un aviso.
        Assert.Equal({"Primero debe seleccionar al menos un Producto"}, Durante(Sub() f.btnAsignarProveedor.PerformClick()))
        f.ListView1.Items(0).Checked = True
        f.ListView1.Items(2).Checked = True
        f.cmbProveedor.SelectedItem = "IMPORTADORA ANDES LTDA"
        ' With aceptar the single confirmation is accepted. Only checked items 0 and 2 get the
        ' supplier, and the unchecked EL0002 stays empty.
        Assert.Single(Durante(Sub() f.btnAsignarProveedor.PerformClick(), aceptar:=True))
        Assert.Equal("07654321", Sql("SELECT PROVEEDOR FROM MAEPR WHERE KOPR = 'EL0003'"))
        Assert.Equal("", Sql("SELECT PROVEEDOR FROM MAEPR WHERE KOPR = 'EL0002'"))
        ' Index 0 is the empty supplier, so assigning it clears the field.
        f.cmbProveedor.SelectedIndex = 0
        Durante(Sub() f.btnAsignarProveedor.PerformClick(), aceptar:=True)
        Assert.Equal("", Sql("SELECT PROVEEDOR FROM MAEPR WHERE KOPR = 'EL0003'"))

        f.cmbSucursales.SelectedIndex = 0
        f.btnAceptar.PerformClick()
        ' Accepting fills cSeleccion with the checked codes in list order and hides the form.
        Assert.Equal({"EL0001", "EL0003"}, cSeleccion.Cast(Of _Seleccion).Select(Function(x) x.Codigo).ToArray)
        ' cSeleccion is indexed from 1: index 1 is EL0001, the first selected product.
        Dim oPrimero As _Seleccion = cSeleccion(1)
        Assert.Equal(CDbl(Sql("SELECT STFI1 FROM MAEPR WHERE KOPR = 'EL0001'")), oPrimero.Stock1)
        Assert.StartsWith("OCC", oPrimero.Documento)
        Assert.True(oPrimero.Pedido > 0)
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub ListaCompras_SeleccionOrdenYMemoria()
        Prepara()
        Dim oPrincipal = Abre(Of FrmPrincipal)()
        ' Selecciona opens the selection screen from the menu, sets branch and text, checks all
        ' rows and accepts.
        Dim Selecciona = Sub(texto As String, sucursal As String)
                             Durante(Sub() oPrincipal.mnuSeleccion.PerformClick(),
                                     Sub(f)
                                         Dim oFiltro = CType(f, frmFiltrado)
                                         oFiltro.cmbSucursales.SelectedItem = sucursal
                                         oFiltro.TextBox1.Text = texto
                                         oFiltro.btnTodos.PerformClick()
                                         oFiltro.btnAceptar.PerformClick()
                                     End Sub)
                         End Sub
        ' Stock de la sucursal elegida, sin la bodega 04 que se ignora.
        Sql("INSERT INTO MAEST (EMPRESA, KOSU, KOBO, KOPR, STFI1) VALUES ('01', 'CH', '04', 'EL0002', 1000)")
        BodegasIgnoradas.Add("04")
        Try
            Selecciona("THHN", "CASA MATRIZ CHILLAN")
        Finally
            BodegasIgnoradas.Clear()
            Sql("DELETE FROM MAEST WHERE KOBO = '04'")
        End Try
        Dim oLista = oPrincipal.ListView1
        Assert.Equal("EL0001,EL0002", Codigos(oLista))
        Assert.Equal(18, oLista.Columns.Count)
        ' Column 15 is the current month (MM-yyyy) and shows units sold this month in branch CH.
        Assert.Equal(Format(Today, "MM-yyyy"), oLista.Columns(15).Text)
        Dim Vendido = Sql("SELECT SUM(CAPRCO1) FROM MAEDDO WHERE TIDO IN ('BLV','FCV') AND KOPRCT = 'EL0002' AND SULIDO = 'CH' AND FEEMLI >= @p0",
                          DateSerial(Today.Year, Today.Month, 1))
        ' An empty SUM comes back as an empty string and is treated as 0 before formatting with
        ' thousands separators.
        Assert.Equal(Format(If(Vendido = "", 0, CDbl(Vendido)), "#,##0"), oLista.Items(1).SubItems(15).Text)
        Dim oItem As clsItemListado = Memoria("EL0002")
        ' Stock1 must equal warehouse 01 alone, so the 1000 units placed in 04 were excluded.
        Assert.Equal(CDbl(Sql("SELECT STFI1 FROM MAEST WHERE KOPR = 'EL0002' AND KOBO = '01'")), oItem.Stock1)

        ' Una selección posterior se suma a la lista.
        Selecciona("MARTILLO", "<Todas>")
        Assert.Equal("EL0001,EL0002,FE0001", Codigos(oLista))

        ' Ordenar por stock: primero ascendente, al repetir descendente.
        Dim Stocks = oLista.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(2).Text).OrderBy(Function(x) x, StringComparer.Ordinal).ToList
        Llama(oPrincipal, "ListView1_ColumnClick", oLista, New ColumnClickEventArgs(2))
        Assert.Equal(Stocks, oLista.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(2).Text).ToList)
        Llama(oPrincipal, "ListView1_ColumnClick", oLista, New ColumnClickEventArgs(2))
        Stocks.Reverse()
        Assert.Equal(Stocks, oLista.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(2).Text).ToList)

        ' La memoria muestra los productos; Supr en la grilla (bajo Mono sin la pregunta de
        ' UserDeletingRow) los quita de ella y de la lista.
        Durante(Sub() oPrincipal.mnuMemoria.PerformClick(),
                Sub(f)
                    Dim oMemoria = CType(f, FrmMostrarMemoria)
                    Assert.Equal("Sucursal de la Selección: ", oMemoria.LblSucursal.Text)
                    Assert.Equal(3, oMemoria.DataGridView1.Rows.Count)
                    oMemoria.DataGridView1.ClearSelection()
                    oMemoria.DataGridView1.Rows(1).Selected = True
                    Llama(oMemoria.DataGridView1, "ProcessDeleteKey", Keys.Delete)
                    oMemoria.BtnCerrar.PerformClick()
                End Sub)
        ' Deleting row 1 of the memory grid must drop EL0002 from Memoria and from the main list
        ' alike.
        Assert.Equal(2, Memoria.Count)
        Assert.False(Memoria.Contains("EL0002"))
        Assert.Equal(2, oLista.Items.Count)
        Assert.DoesNotContain("EL0002", Codigos(oLista))
        oPrincipal.Close()
    End Sub

    <Fact>
    Public Sub Compras_DobleClicEnUnMes_MuestraLineasYAbreLaOrden()
        Prepara()
        ' Takes the latest FE0001 order and its number. Memory is preloaded, and opening it from
        ' the menu fills the main list.
        Dim FechaOC As Date = Sql("SELECT MAX(FEEMLI) FROM MAEDDO WHERE TIDO = 'OCC' AND KOPRCT = 'FE0001'")
        Dim NumeroOC As String = Sql("SELECT NUDO FROM MAEDDO WHERE TIDO = 'OCC' AND KOPRCT = 'FE0001' AND FEEMLI = @p0", FechaOC)
        Memoria.Add(New clsItemListado With {.Codigo = "FE0001", .Descripcion = "MARTILLO", .Sucursal = ""}, "FE0001")
        Dim oPrincipal = Abre(Of FrmPrincipal)()
        Durante(Sub() oPrincipal.mnuMemoria.PerformClick())
        Dim oLista = oPrincipal.ListView1
        ' The month column is found by header text. The click lands 5 pixels inside that subitem
        ' so the hit test falls on it.
        Dim Columna = oLista.Columns.Cast(Of ColumnHeader).First(Function(x) x.Text = Format(FechaOC, "MM-yyyy")).Index
        Dim Celda = oLista.Items(0).SubItems(Columna).Bounds
        Dim Lineas As String = "", Orden As frmOrdenCompra = Nothing
        Durante(Sub() Llama(oPrincipal, "ListView1_MouseDoubleClick", oLista, New MouseEventArgs(MouseButtons.Left, 2, Celda.X + 5, Celda.Y + 5, 0)),
                Sub(f)
                    ' The callback runs for each form that opens: first the month's purchases,
                    ' then the order opened from them.
                    If TypeOf f Is frmCompras Then
                        Dim oCompras = CType(f, frmCompras)
                        Assert.Equal(Format(FechaOC, "MM-yyyy"), oCompras.Periodo)
                        Lineas = String.Join(",", oCompras.ListView1.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(1).Text & x.Text))
                        oCompras.ListView1.Items(0).Selected = True
                        ' Después de este tic, para que el reloj vea la orden que se abre.
                        f.BeginInvoke(New MethodInvoker(Sub()
                                                            Llama(oCompras, "ListView1_DoubleClick", oCompras.ListView1, EventArgs.Empty)
                                                            f.Close()
                                                        End Sub))
                    Else
                        Orden = CType(f, frmOrdenCompra)
                        Assert.Equal("OCC-" & NumeroOC, Orden.txtNumero.Text)
                        Assert.Equal("FERRETERIA INDUSTRIAL SPA", Orden.txtProveedor.Text)
                        Assert.Equal("FE0001", Orden.DataGridView1.Rows(0).Cells(0).Value)
                        ' The assign button must be hidden when an existing order is shown.
                        Assert.False(Orden.btnAsignar.Visible)
                        f.Close()
                    End If
                End Sub)
        ' Con los interruptores apagados (INI nuevo) sólo se ven las órdenes de compra.
        Assert.Equal("OCC" & NumeroOC, Lineas)
        Assert.NotNull(Orden)
        oPrincipal.Close()
    End Sub

    <Fact>
    Public Sub Compras_Interruptores_FiltranFacturasYGuiasYSeGuardanEnElIni()
        Prepara()
        Dim FechaGuia As Date = Sql("SELECT MAX(FEEMLI) FROM MAEDDO WHERE TIDO = 'GRC' AND KOPRCT = 'FE0002'")
        Dim oIni As New cIniArray
        ' The switch is written to the INI before opening so the form reads it on load. Show and
        ' DoEvents let the load complete.
        oIni.IniWrite(sArcConf, "ListaCompras", "MuestraFacturas", "1")
        Dim oCompras As New frmCompras With {.ItemSeleccionado = New ListViewItem("FE0002"), .Periodo = Format(FechaGuia, "MM-yyyy")}
        oCompras.Show()
        Application.DoEvents()
        Dim Tipos = Function() String.Join(",", oCompras.ListView1.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(1).Text).Distinct.OrderBy(Function(x) x))
        Assert.True(oCompras.CHBMostrarFacturas.Checked)
        Assert.DoesNotContain("GRC", Tipos())
        Assert.Contains("FCC", Tipos())
        oCompras.CHBMostrarGuias.Checked = True
        Assert.Contains("GRC", Tipos())
        ' Checking the box saves MuestraGuias at once. The default differs from the expected
        ' value, so a missing key would fail.
        Assert.Equal("1", oIni.IniGet(sArcConf, "ListaCompras", "MuestraGuias", "0"))
        ' Una guía no es una orden de compra: el doble clic no abre nada.
        oCompras.ListView1.Items.Cast(Of ListViewItem).First(Function(x) x.SubItems(1).Text = "GRC").Selected = True
        Dim Abierta = False
        ' No message is shown and no form opens.
        Assert.Empty(Durante(Sub() Llama(oCompras, "ListView1_DoubleClick", oCompras.ListView1, EventArgs.Empty), Sub(f) Abierta = True))
        Assert.False(Abierta)
        oCompras.CHBMostrarFacturas.Checked = False
        Assert.DoesNotContain("FCC", Tipos())
        ' Unchecking saves 0, again read with an opposite default.
        Assert.Equal("0", oIni.IniGet(sArcConf, "ListaCompras", "MuestraFacturas", "1"))
        oCompras.Close()
    End Sub

    <Fact>
    Public Sub ConsultaSaldo_TipoQry_ProductoEsLaSumaDeSusSucursales()
        Prepara()
        Dim oSaldo As New ClsConsultaSaldo With {.ConnectionString = sConexion, .Codigo = "FE0001",
            .FechaInicial = Today.AddMonths(-3), .FechaFinal = Today}
        ' TipoQry 65 gives the product total within the dates. 97 adds 32 to it and restricts to
        ' oSaldo.Sucursal, so each branch gives less than the total.
        oSaldo.TipoQry = 65
        oSaldo.RecargaDatosTabla()
        Dim Total = oSaldo.STFI1
        Assert.True(Total > 0)
        Dim Suma As Double = 0
        oSaldo.TipoQry = 97
        For Each Sucursal In {"CH", "CO", "TA"}
            oSaldo.Sucursal = Sucursal
            oSaldo.RecargaDatosTabla()
            Assert.True(oSaldo.STFI1 < Total)
            Suma += oSaldo.STFI1
        Next
        ' Exact equality shows the three branches cover every sale in the period.
        Assert.Equal(Total, Suma)
        ' Sin el bit de fechas suma todas las ventas del producto.
        oSaldo.TipoQry = 64
        oSaldo.RecargaDatosTabla()
        Assert.Equal(CDbl(Sql("SELECT SUM(CAPRCO1) FROM MAEDDO WHERE TIDO IN ('BLV','FCV') AND KOPRCT = 'FE0001'")), oSaldo.STFI1)
    End Sub

    <Fact>
    Public Sub CalculaQuiebre_CuentaLosDiasConSaldoCeroEnLaSucursal()
        Prepara()
        Try
            ' Each entry is type, quantity and days back for a test product in branch TA.
            For Each m In {New Object() {"NCV", 10, 20}, New Object() {"GDV", 10, 15}, New Object() {"NCV", 5, 5}}
                Sql("INSERT INTO MAEDDO (TIDO, NUDO, SULIDO, KOPRCT, CAPRCO1, FEEMLI) VALUES (@p0, '0000000001', 'TA', 'ZQ0001', @p1, @p2)", m(0), m(1), Today.AddDays(-CInt(m(2))))
            Next
            Dim oItem As New clsItemListado With {.Codigo = "ZQ0001", .Sucursal = "TA"}
            ' Saldo 10, luego 0 el día -15 hasta la reposición del día -5: la fila en cero más 10 días.
            oItem.CalculaQuiebre(1)
            Assert.Equal(11, oItem.DiasQuiebre)
            ' Fuera de la ventana de meses, o en otra sucursal, no hay quiebre.
            Sql("UPDATE MAEDDO SET FEEMLI = DATEADD(day, -62, FEEMLI) WHERE KOPRCT = 'ZQ0001'")
            oItem.CalculaQuiebre(1)
            Assert.Equal(0, oItem.DiasQuiebre)
            oItem.CalculaQuiebre(3)
            Assert.Equal(11, oItem.DiasQuiebre)
            oItem.Sucursal = "CH"
            oItem.CalculaQuiebre(3)
            ' Branch CH has no moves for this product, so no break days.
            Assert.Equal(0, oItem.DiasQuiebre)
        Finally
            Sql("DELETE FROM MAEDDO WHERE KOPRCT = 'ZQ0001'")
        End Try
    End Sub

    <Fact>
    Public Sub OrdenSimple_ComparaElTextoDeLaColumna()
        Dim a As New ListViewItem({"A", "74"}), b As New ListViewItem({"B", "432"}), c As New ListViewItem({"C", "74"})
        Dim Orden As New ListViewColumnSortSimple With {.ColumnIndex = 1}
        ' The comparison is on text, so "74" sorts after "432" (1). Equal texts give 0, Descending
        ' flips the sign, and None always returns 0.
        Assert.Equal(1, Orden.Compare(a, b))
        Assert.Equal(0, Orden.Compare(a, c))
        Orden.Sorting = SortOrder.Descending
        Assert.Equal(-1, Orden.Compare(a, b))
        Assert.Equal(1, Orden.Compare(b, a))
        Orden.Sorting = SortOrder.None
        Assert.Equal(0, Orden.Compare(a, b))
        Orden.ColumnIndex = 0
        Orden.Sorting = SortOrder.Ascending
        ' On column 0, "A" precedes "B" and gives -1.
        Assert.Equal(-1, Orden.Compare(a, b))
    End Sub

End Class
