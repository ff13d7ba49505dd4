Imports System.IO
Imports System.Reflection
Imports NPOI.XSSF.UserModel

''' <summary>
''' Las órdenes del portal (frmImportarOrdenesCompra) y los códigos de proveedor
''' de sus líneas (frmOrdenCompra, TABCODAL). Cada prueba deja la base como la encontró.
''' </summary>
Public Class OrdenesPortalTests

    ''' <summary>Los globales como los deja el arranque, con JPR conectado; abre la pantalla de órdenes.</summary>
    Private Shared Function AbreOrdenes() As frmImportarOrdenesCompra
        ' Abre is called only after these globals are set, so the form can read them as it loads:
        ' the user JPR, the MAEPR supplier lookup already filled by its query, and the TABCODAL
        ' table object on the same connection.
        Conecta()
        Usuario = New ClsUsuario With {.Codigo = "JPR", .Nombre = "JUAN PEREZ"}
        oBusqueda = New clsTablaMAEPR With {.ConnectionString = sConexion}
        oBusqueda.EjecutaQry("SELECT KOPR,NOKOPR,STFI1,STFI2,COALESCE(BLOQUEAPR,' ') AS BLOQUEAPR,FMPR,PFPR,HFPR,MRPR FROM MAEPR WITH (NOLOCK)")
        oCodigosAlt = New clsTablaTABCODAL With {.ConnectionString = sConexion}
        ' Bodegas is cleared so every test starts with no stored warehouse choice; the
        ' two-warehouse test then sees it written as CH:04 by the selection dialog.
        Global.GCompra.My.MySettings.Default.Bodegas = ""
        Dim oForm = Abre(Of frmImportarOrdenesCompra)()
        ' The From date goes back ten days, so orders dated a few days ago fall inside the range;
        ' 2001, for example, exports with today minus two.
        oForm.DTDesde.Value = Today.AddDays(-10)
        Return oForm
    End Function

    ''' <summary>Carga las órdenes; en el diálogo de bodegas elige la dada y cuenta las veces que se abrió.</summary>
    Private Shared Function Carga(oForm As frmImportarOrdenesCompra, Optional preguntas As List(Of String) = Nothing) As String
        ' Durante hands each form opened during the click to the handler. Here that form is the
        ' warehouse selection dialog, and its label and warehouse list are recorded only when a
        ' list is passed, because preguntas?.Add does nothing on Nothing.
        Durante(Sub() oForm.btnCargarOrdenes.PerformClick(),
            Sub(f)
                Dim oBodega = CType(f, FrmSeleccionBodega)
                preguntas?.Add(oBodega.Label1.Text & ": " & String.Join(",", oBodega.ListBox1.Items.Cast(Of String)))
                ' Choosing BODEGA PATIO CHILLAN is what gives the CASA MATRIZ CHILLAN orders
                ' warehouse 04, which the two-warehouse test checks as CH04.
                oBodega.ListBox1.SelectedItem = "BODEGA PATIO CHILLAN"
                oBodega.BtnAceptar.PerformClick()
            End Sub, aceptar:=True)
        Return Filas(oForm)
    End Function

    Private Shared Function Filas(oForm As frmImportarOrdenesCompra) As String
        ' Summarises the list as order=status pairs. CInt drops the leading zeros of column 0, and
        ' subitem 5 holds the status text.
        Return String.Join(" ", oForm.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) CInt(i.Text) & "=" & i.SubItems(5).Text))
    End Function

    Private Shared Function Fila(oForm As frmImportarOrdenesCompra, nOrden As Integer) As ListViewItem
        ' First throws when the order is not in the list, so a filter that hides a row makes the
        ' test fail at this call.
        Return oForm.ListView1.Items.Cast(Of ListViewItem).First(Function(i) CInt(i.Text) = nOrden)
    End Function

    <Fact>
    Public Sub Ordenes_CargarFiltrarProcesarExportarYAnular()
        Dim oForm = AbreOrdenes()
        Try
            ' La 2002 trae al final una línea sin código, y sus dos productos son de tipos distintos.
            Sql("UPDATE MAEEOC SET XML = REPLACE(XML, '</Detalle>', '<Producto><CodigoProducto></CodigoProducto></Producto></Detalle>') WHERE NroOrdenCompra = 2002")
            ' With EL0003 set to FSV, 2002's lines are written with TIPR FPN and FSV, as the
            ' KASIDDO check below expects.
            Sql("UPDATE MAEPR SET TIPR = 'FSV' WHERE KOPR = 'EL0003'")
            ' The label count must agree with the five rows listed.
            Assert.Equal("1005=Cargado 2001=Pendiente 2002=Pendiente 2003=Proveedor 2004=Anulado", Carga(oForm))
            Assert.Equal("Cant.Ordenes: 5", oForm.Label2.Text)

            ' Each filter rebuilds the list. SelectedIndex 0 restores the full list before the
            ' next filter, so the two filters are never combined here.
            oForm.CmbProveedores.SelectedItem = "DIELECTRICA"
            Assert.Equal("2002=Pendiente", Filas(oForm))
            oForm.CmbProveedores.SelectedIndex = 0
            oForm.CmbSucursales.SelectedItem = "SUCURSAL TALCA"
            Assert.Equal("2003=Proveedor 2004=Anulado", Filas(oForm))
            oForm.CmbSucursales.SelectedIndex = 0

            ' Sin órdenes marcadas avisa y no graba nada.
            Assert.Equal({"Primero debe seleccionar las ordenes a procesar"}, Durante(Sub() oForm.btnProcesar.PerformClick(), aceptar:=True))
            ' 2003 is checked next to 2002 to show that processing marks it Revisar and writes no
            ' KASIEDO header, while 2002 is written.
            Fila(oForm, 2002).Checked = True
            Fila(oForm, 2003).Checked = True
            ' chkGrabar must be on for processing to write. KASIEDO rows are found by LIBRO, which
            ' is the order number padded to ten digits.
            oForm.chkGrabar.Checked = True
            Durante(Sub() oForm.btnProcesar.PerformClick(), aceptar:=True)
            Assert.Equal("Procesado", Fila(oForm, 2002).SubItems(5).Text)
            Assert.Equal("Revisar", Fila(oForm, 2003).SubItems(5).Text)
            Dim sId = Sql("SELECT IDMAEEDO FROM KASIEDO WHERE LIBRO = '0000002002'")
            ' The net of 250000 with a gross of 297500 matches 19% tax (250000 x 1.19); the same
            ' 297500 is the amount exported for 2002.
            Assert.Equal("OCC;0000002002;CH;76222222;JPR;250000;297500;TABPP01C",
                         Sql("SELECT TIDO, NUDO, SUDO, ENDOFI, KOFUDO, VANEDO, VABRDO, LISACTIVA FROM KASIEDO WHERE IDMAEEDO = " & sId))
            ' The line nets add up to the header: 190000 + 60000 = 250000. Only two lines are
            ' expected, so the empty-code product added to the XML produces no KASIDDO line.
            Assert.Equal("00001;04;EL0001;FPN;5;RL;0,05;190000;45220|00002;04;EL0003;FSV;500;UN;5;60000;1428",
                         Sql("SELECT NULIDO, BOSULIDO, KOPRCT, TIPR, CAPRCO1, UD01PR, CAPRCO2, VANELI, ROUND(PPPRBRLT, 2) FROM KASIDDO WHERE IDMAEEDO = " & sId & " ORDER BY NULIDO"))
            Assert.Equal("", Sql("SELECT NUDO FROM KASIEDO WHERE LIBRO = '0000002003'"))
            ' El estado grabado sigue a la orden cuando un filtro rehace la lista.
            oForm.CmbProveedores.SelectedItem = "DIELECTRICA"
            Assert.Equal("2002=Procesado", Filas(oForm))
            oForm.CmbProveedores.SelectedIndex = 0

            ' Exporta las filas marcadas, como se ven.
            Fila(oForm, 2001).Checked = True
            Fila(oForm, 2002).Checked = True
            ' Export reports the path of the written workbook on the console, so standard output
            ' is captured and restored in Finally even if the click throws.
            Dim oSalida As New StringWriter, oConsola = Console.Out
            Console.SetOut(oSalida)
            Try
                Durante(Sub() oForm.btnExportar.PerformClick(), aceptar:=True)
            Finally
                Console.SetOut(oConsola)
            End Try
            ' The trimmed console text is used as the file path. Rows 0 and 1 come before the
            ' headers on row 2, and each checked order takes one row from row 3 on.
            Dim oHoja = New XSSFWorkbook(oSalida.ToString.Trim).GetSheetAt(0)
            Dim Celdas = Function(r As Integer) String.Join(";", oHoja.GetRow(r).Cells.Select(Function(c) c.ToString))
            Assert.Equal("No.Orden;Fecha;Proveedor;Sucursal;Monto;Edo", Celdas(2))
            ' Column 1, the date, is left out of the text comparison and checked on the next line
            ' through DateCellValue.
            Assert.Equal("2001;FERRETERIA INDUSTRIAL;SUCURSAL CONCEPCION;115192;Pend", String.Join(";", Celdas(3).Split(";"c).Where(Function(x, k) k <> 1)))
            Assert.Equal(Today.AddDays(-2), CDate(oHoja.GetRow(3).GetCell(1).DateCellValue))
            Assert.Equal("2002;DIELECTRICA;CASA MATRIZ CHILLAN;297500;Proc", String.Join(";", Celdas(4).Split(";"c).Where(Function(x, k) k <> 1)))
            ' Only the two checked orders are exported, so row 5 does not exist.
            Assert.Null(oHoja.GetRow(5))

            ' Marcar y desmarcar como anulada, en la lista y en MAEEOC.
            Fila(oForm, 2001).Selected = True
            ' The menu acts on the selected row, not on the checked ones. Marking writes A to
            ' MAEEOC.Estado, and unmarking sets it back to an empty string.
            oForm.MarcarComoAnuladaToolStripMenuItem.PerformClick()
            Assert.Equal("Anulado", Fila(oForm, 2001).SubItems(5).Text)
            Assert.Equal("A", Sql("SELECT Estado FROM MAEEOC WHERE NroOrdenCompra = 2001"))
            oForm.DesmarcarComoAnuladaToolStripMenuItem.PerformClick()
            Assert.Equal("Pendiente", Fila(oForm, 2001).SubItems(5).Text)
            Assert.Equal("", Sql("SELECT Estado FROM MAEEOC WHERE NroOrdenCompra = 2001"))
        Finally
            ' Each change is undone here. The KASIDDO lines are deleted first because they are
            ' found through their KASIEDO header's IDMAEEDO.
            oForm.Close()
            Sql("DELETE FROM KASIDDO WHERE IDMAEEDO IN (SELECT IDMAEEDO FROM KASIEDO WHERE LIBRO = '0000002002')")
            Sql("DELETE FROM KASIEDO WHERE LIBRO = '0000002002'")
            Sql("UPDATE MAEEOC SET Estado = '' WHERE NroOrdenCompra = 2001")
            ' Removes exactly the empty product element inserted at the start of the test, which
            ' restores 2002's XML.
            Sql("UPDATE MAEEOC SET XML = REPLACE(XML, '<Producto><CodigoProducto></CodigoProducto></Producto>', '') WHERE NroOrdenCompra = 2002")
            Sql("UPDATE MAEPR SET TIPR = 'FPN' WHERE KOPR = 'EL0003'")
        End Try
    End Sub

    <Fact>
    Public Sub CargarOrdenes_EstadoCargadoLuegoProcesadoLuegoProveedorLuegoAnulado()
        Dim oForm = AbreOrdenes()
        Try
            ' Every order is set to Estado A, yet 1005 and 2001, which have KASIEDO rows, show
            ' Cargado and Procesado, and 2003 still shows Proveedor. Those states therefore take
            ' precedence over Anulado.
            Sql("UPDATE MAEEOC SET Estado = 'A'")
            Sql("INSERT INTO KASIEDO (TIDO, NUDO, LIBRO) VALUES ('OCC', '0000001005', '0000001005'), ('OCC', '0000002001', '0000002001')")
            Assert.Equal("1005=Cargado 2001=Procesado 2002=Anulado 2003=Proveedor 2004=Anulado", Carga(oForm))
            ' Procesar vuelve a mirar la base: una orden que otro ya pasó a KASIEDO no se graba dos veces.
            Sql("INSERT INTO KASIEDO (TIDO, NUDO, LIBRO) VALUES ('OCC', '0000002002', '0000002002')")
            ' 2002 was listed as Anulado, yet it is checked and processed. The count of one row
            ' shows that no second header was written.
            Fila(oForm, 2002).Checked = True
            oForm.chkGrabar.Checked = True
            Durante(Sub() oForm.btnProcesar.PerformClick(), aceptar:=True)
            Assert.Equal("Procesado", Fila(oForm, 2002).SubItems(5).Text)
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM KASIEDO WHERE LIBRO = '0000002002'"))
        Finally
            oForm.Close()
            Sql("DELETE FROM KASIEDO WHERE LIBRO IN ('0000001005', '0000002001', '0000002002')")
            ' Restores the starting state, in which only 2004 is annulled.
            Sql("UPDATE MAEEOC SET Estado = CASE WHEN NroOrdenCompra = 2004 THEN 'A' ELSE '' END")
        End Try
    End Sub

    <Fact>
    Public Sub CargarOrdenes_SucursalConDosBodegas_PreguntaUnaVezYLaEligeParaSusOrdenes()
        ' EL0003 de una sola unidad, su código del proveedor con múltiplo en la segunda unidad.
        Conecta()
        Sql("UPDATE MAEPR SET UD02PR = 'UN' WHERE KOPR = 'EL0003'")
        Sql("UPDATE TABCODAL SET UNIMULTI = 2 WHERE KOPRAL = 'E-503'")
        ' Both changes are made before the form opens, so they are in place when the orders load.
        Dim oForm = AbreOrdenes()
        Try
            Dim preguntas As New List(Of String)
            Carga(oForm, preguntas)
            ' Only branch CH has two warehouses, so the dialog opens once and lists both, and the
            ' choice is stored as CH:04.
            Assert.Equal({"Sucursal: CH - CASA MATRIZ CHILLAN: BODEGA CENTRAL CHILLAN,BODEGA PATIO CHILLAN"}, preguntas)
            Assert.Equal("CH:04", Global.GCompra.My.MySettings.Default.Bodegas)
            ' Ordenes is a private field read through reflection. It is a VB Collection keyed by
            ' the order number as text, as Ordenes("2002") shows.
            Dim Ordenes = CType(GetType(frmImportarOrdenesCompra).GetField("Ordenes", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm), Collection)
            Assert.Equal("1005:CH04 2001:CO02 2002:CH04 2003:TA03 2004:TA03",
                         String.Join(" ", Ordenes.Cast(Of clsOrdenDeCompra).Select(Function(o) o.NOrden & ":" & o.Sucursal.Codigo & o.Sucursal.Bodega)))
            Dim oLinea As clsProducto = CType(Ordenes("2002"), clsOrdenDeCompra).Productos(1)
            ' A price of 120 is 60000 / 500, the EL0003 line net over its 500 UN written in the
            ' first test.
            Assert.Equal("UN 500 500 120", oLinea.UnidadRandom & " " & oLinea.CantidadRandom & " " & oLinea.CantidadRandom2 & " " & oLinea.PrecioUnitario)
            preguntas.Clear()
            ' A second load finds CH already in Bodegas and asks nothing.
            Carga(oForm, preguntas)
            Assert.Empty(preguntas)
        Finally
            oForm.Close()
            Sql("UPDATE MAEPR SET UD02PR = 'CJ' WHERE KOPR = 'EL0003'")
            Sql("UPDATE TABCODAL SET UNIMULTI = 1 WHERE KOPRAL = 'E-503'")
        End Try
    End Sub

    <Fact>
    Public Sub OrdenCompra_CodigoDelProveedorEditadoEliminadoCreadoYAsociado()
        Dim oForm = AbreOrdenes()
        ' Reads every TABCODAL row for supplier code PS-10, one per product, so an added
        ' association appears as a second row joined by "|".
        Dim Tabcodal = Function() Sql("SELECT KOPR, KOEN, CONMULTI, UNIMULTI, MULTIPLO FROM TABCODAL WHERE KOPRAL='PS-10' ORDER BY KOPR")
        Dim Celdas = Function(oOC As frmOrdenCompra) String.Join(";", oOC.DataGridView1.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
        Dim vista As frmOrdenCompra = Nothing
        Try
            Carga(oForm)
            Fila(oForm, 2004).Selected = True
            ' The double click is raised by calling the handler through Llama. The order window is
            ' kept in vista so that Finally can close it if an assertion fails inside.
            Durante(Sub() Llama(oForm, "ListView1_MouseDoubleClick", oForm.ListView1, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)),
                Sub(f)
                    Dim oOC = CType(f, frmOrdenCompra)
                    vista = oOC
                    ' Raises a right-button mouse-down on cell 0,0, after which the Available
                    ' flags of the menu items are checked. The menu is then closed before the next
                    ' item is clicked.
                    Dim ClicDerecho = Sub()
                                          Llama(oOC, "DataGridView1_CellMouseDown", oOC.DataGridView1, New DataGridViewCellMouseEventArgs(0, 0, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
                                          oOC.MenuOrden.Close()
                                      End Sub
                    Assert.Equal("0000002004 PINTURAS DEL SUR S.A. SUCURSAL TALCA", String.Join(" ", oOC.txtNumero.Text, oOC.txtProveedor.Text, oOC.txtSucursal.Text))
                    ' The columns are supplier code, supplier description, product, product
                    ' description, two units, quantities 8 and 8, price 14.990,00 and total
                    ' 119.920 (8 x 14.990).
                    Assert.Equal("PS-10;LATEX BLANCO GL;PI0001;LATEX BLANCO INTERIOR GALON;GL;GL;8;8;14.990,00;119.920", Celdas(oOC))

                    ' Editar: el diálogo trae lo guardado; múltiplo 4 da 32 unidades a 3.747,50.
                    ClicDerecho()
                    ' Create is hidden while the line's code exists.
                    Assert.False(oOC.CrearCodigoAlternativoToolStripMenuItem.Available)
                    Durante(Sub() oOC.EditarCodigoAlternativoToolStripMenuItem.PerformClick(),
                        Sub(d)
                            Dim oCA = CType(d, FrmCodigosAlternativos)
                            Assert.Equal("PI0001 PS-10 76333333", String.Join(" ", oCA.TxtProducto.Text, oCA.TxtCodigoAlt.Text, oCA.TxtCodigoEnt.Text))
                            oCA.CBUsarMultiplo.Checked = True
                            oCA.TxtMultiplo.Text = "4"
                            oCA.BtnAceptar.PerformClick()
                        End Sub, aceptar:=True)
                    ' The multiple is saved with CONMULTI True. 8 x 4 = 32 units, and 119.920 / 32
                    ' = 3.747,50, so the line total does not change.
                    Assert.Equal("PI0001;76333333;True;1;4", Tabcodal())
                    Assert.Equal("32;3.747,50", Celdas(oOC).Split(";"c)(7) & ";" & Celdas(oOC).Split(";"c)(8))

                    ' Cantidad corregida en la grilla: el múltiplo pasa a 16 / 8 = 2.
                    oOC.DataGridView1.CurrentCell = oOC.DataGridView1.Rows(0).Cells(7)
                    oOC.DataGridView1.BeginEdit(True)
                    oOC.DataGridView1.EditingControl.Text = "16"
                    ' Moving the current cell ends the edit, and the recalculated multiple is
                    ' saved at that point.
                    oOC.DataGridView1.CurrentCell = oOC.DataGridView1.Rows(0).Cells(8)
                    Assert.Equal("PI0001;76333333;True;1;2", Tabcodal())

                    ' Eliminar, confirmado.
                    ClicDerecho()
                    Assert.Equal({"¿Está seguro de querer eliminar el código alternativo PS-10 para el producto LATEX BLANCO INTERIOR GALON?"},
                                 Durante(Sub() oOC.EliminarCodigoAlternativoToolStripMenuItem.PerformClick(), aceptar:=True))
                    ' With the row gone, the line loses its product, second unit and converted
                    ' quantity, and its price becomes 0,00; the total of 119.920 stays.
                    Assert.Equal("", Tabcodal())
                    Assert.Equal("PS-10;LATEX BLANCO GL;;;GL;;8;0;0,00;119.920", Celdas(oOC))

                    ' Crear: Enter con el producto vacío abre la búsqueda.
                    ClicDerecho()
                    ' Create appears once the code no longer exists.
                    Assert.True(oOC.CrearCodigoAlternativoToolStripMenuItem.Available)
                    Durante(Sub() oOC.CrearCodigoAlternativoToolStripMenuItem.PerformClick(),
                        Sub(d)
                            Dim oCA = CType(d, FrmCodigosAlternativos)
                            Durante(Sub() Llama(oCA, "TxtProducto_KeyDown", oCA.TxtProducto, New KeyEventArgs(Keys.Enter)),
                                Sub(b)
                                    CType(b, FrmBuscarProducto).TextBox1.Text = "latex"
                                    CType(b, FrmBuscarProducto).BtnAceptar.PerformClick()
                                End Sub, aceptar:=True)
                            Assert.Equal("LATEX BLANCO INTERIOR GALON", oCA.TxtDescripcion.Text)
                            ' Otro código escrito sobre el cargado se carga con Enter, no se acepta con el anterior.
                            Dim Escribe = Sub(sCodigo As String)
                                              oCA.TxtProducto.Text = sCodigo
                                              Llama(oCA, "TxtProducto_KeyDown", oCA.TxtProducto, New KeyEventArgs(Keys.Enter))
                                          End Sub
                            Escribe("PI0002")
                            Assert.Equal("ESMALTE SINTETICO ROJO 1/4 GALON", oCA.TxtDescripcion.Text)
                            Escribe("PI0001")
                            oCA.BtnAceptar.PerformClick()
                        End Sub, aceptar:=True)
                    ' The code is created without a multiple (CONMULTI False, MULTIPLO 1), so the
                    ' line returns to 8 units at 14.990,00.
                    Assert.Equal("PI0001;76333333;False;1;1", Tabcodal())
                    Assert.Equal("PS-10;LATEX BLANCO GL;PI0001;LATEX BLANCO INTERIOR GALON;GL;GL;8;8;14.990,00;119.920", Celdas(oOC))

                    ' Asociar (frmAsociarCodigosAlt): otro producto para la línea, en la segunda unidad.
                    oOC.DataGridView1.CurrentCell = oOC.DataGridView1.Rows(0).Cells(0)
                    Durante(Sub() Llama(oOC, "btnCodigoAlt_Click", oOC.btnCodigoAlt, EventArgs.Empty),
                        Sub(d)
                            Dim oAsocia = CType(d, frmAsociarCodigosAlt)
                            oAsocia.TextBox1.Text = "esmalte"
                            oAsocia.BtnAceptar.PerformClick()
                        End Sub, aceptar:=True)
                    ' Associating keeps PI0001's row and adds PI0002 with UNIMULTI 2 and MULTIPLO
                    ' 0; the line shows PI0002 with units GL and UN and quantities 8 and 8.
                    Assert.Equal("PI0001;76333333;False;1;1|PI0002;76333333;False;2;0", Tabcodal())
                    Assert.Equal("PI0002;ESMALTE SINTETICO ROJO 1/4 GALON;GL;UN;8;8", String.Join(";", Celdas(oOC).Split(";"c).Skip(2).Take(6)))
                    oOC.Close()
                End Sub, aceptar:=True)
            ' If vista was set, the order window did open.
            Assert.NotNull(vista)
        Finally
            vista?.Close()
            oForm.Close()
            ' Replaces every PS-10 row with the single PI0001 row the test started from, whatever
            ' deletes, creates or associations the test left behind.
            Sql("DELETE FROM TABCODAL WHERE KOPRAL = 'PS-10'")
            Sql("INSERT INTO TABCODAL (KOPRAL, KOPR, NOKOPRAL, KOEN, NMARCA, CANTMINCOM, MULTDECOM, CONMULTI, UNIMULTI, MULTIPLO, TXTMULTI) VALUES ('PS-10', 'PI0001', 'LATEX BLANCO GL', '76333333', 'SHERWIN', 1, 1, 0, 1, 1, '')")
        End Try
    End Sub

End Class
