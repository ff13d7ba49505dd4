Imports System.IO

''' <summary>
''' El arranque con la configuración activa, la ventana de configuración
''' y las tablas que abre (sucursales, bodegas ignoradas y conversiones).
''' </summary>
Public Class ConfiguracionTests

    ''' <summary>
    ''' Walks the control tree depth first, yielding each control right before its own children, so
    ''' a form holding a panel with a text box gives the panel, then the text box.
    ''' </summary>
    Private Shared Function Controles(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(h) (New Control() {h}).Concat(Controles(h)))
    End Function

    ''' <summary>Escribe el nombre en el InputBox de "Nueva" y lo acepta.</summary>
    Private Shared Sub Responde(f As Form, texto As String)
        ' The first text box and the button labelled OK are found anywhere in the window; First
        ' throws if either is missing, which fails the test instead of leaving the dialog open.
        Controles(f).OfType(Of TextBox).First.Text = texto
        Controles(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
    End Sub

    ''' <summary>"Nueva" con el nombre dado y los datos del sustituto, como los escribe el usuario.</summary>
    Private Shared Sub AgregaServidor(oConf As frmConfiguracion, nombre As String, clave As String)
        ' The name is typed into the dialog that Nueva opens, and the connection fields are filled
        ' only after Durante returns, once the new entry exists.
        Durante(Sub() oConf.btnNueva.PerformClick(), Sub(f) Responde(f, nombre))
        oConf.txtDireccion.Text = "127.0.0.1"
        oConf.txtPort.Text = Puerto
        oConf.txtBaseDatos.Text = "ERP"
        oConf.txtUsuario.Text = "sa"
        oConf.txtPass.Text = clave
    End Sub

    ''' <summary>Ingresa con 12345 en el login y cierra la ventana principal, para correr el arranque entero.</summary>
    Private Shared Sub IngresaYCierra(f As Form)
        ' Any other window is left open, because Durante hands every new window to this handler
        ' instead of closing it.
        If TypeOf f Is LoginForm1 Then
            CType(f, LoginForm1).PasswordTextBox.Text = "12345"
            CType(f, LoginForm1).OK.PerformClick()
        ElseIf TypeOf f Is FrmPrincipal Then
            f.Close()
        End If
    End Sub

    <Fact>
    Public Sub Configuracion_ServidorNuevoProbadoGuardadoYEliminado()
        Conecta()
        Dim oConf = Abre(Of frmConfiguracion)()
        ' Conecta points sArcConf at a new file, so no server is saved yet, although the company
        ' and price-list choices are already filled.
        Assert.Equal(0, oConf.cmbServidores.Items.Count)
        Assert.Equal({"COMERCIAL FERRETERA DEL SUR S.A.", "INVERSIONES FERRESUR LIMITADA"}, oConf.cmbEmpresa.Items.Cast(Of String))
        Assert.Equal({"TABPP01C - LISTA DE COSTOS", "TABPP01P - LISTA DE PRECIOS PUBLICO"}, oConf.cmbTablas.Items.Cast(Of String))
        AgregaServidor(oConf, "Norte", "mala")
        ' A wrong password makes the stub reject the login, and its "Login failed for user"
        ' message must be the one and only message box shown.
        Assert.StartsWith("Login failed", Durante(Sub() oConf.btnProbarConexion.PerformClick()).Single)
        oConf.txtPass.Text = "gcompra"
        Assert.Equal("Prueba de conexión satisfactoria", Durante(Sub() oConf.btnProbarConexion.PerformClick()).Single)
        oConf.btnAceptar.PerformClick()
        Assert.Equal("01", Empresa)

        ' Reopening the form reads back the saved file, with Norte as the active server.
        oConf = Abre(Of frmConfiguracion)()
        Assert.Equal("Norte", oConf.cmbServidores.Text)
        AgregaServidor(oConf, "Sur", "gcompra")
        ' Sur gets a different address from Norte, so selecting Norte again further on shows that
        ' each server keeps its own fields.
        oConf.txtDireccion.Text = "localhost"
        oConf.cmbEmpresa.SelectedIndex = 1
        oConf.cmbTablas.SelectedIndex = 1
        oConf.btnAceptar.PerformClick()
        ' The stored codes are the leading part of each list entry, as "TABPP01P - LISTA DE
        ' PRECIOS PUBLICO" gives TABPP01P.
        Assert.Equal("02", Empresa)
        Assert.Equal("TABPP01P", TablaCompras)

        oConf = Abre(Of frmConfiguracion)()
        ' Both servers are listed in the order they were added, and the last one accepted is
        ' active together with its company and table.
        Assert.Equal({"Norte", "Sur"}, oConf.cmbServidores.Items.Cast(Of String))
        Assert.Equal("Sur", oConf.cmbServidores.Text)
        Assert.Equal("INVERSIONES FERRESUR LIMITADA", oConf.cmbEmpresa.Text)
        Assert.Equal("TABPP01P - LISTA DE PRECIOS PUBLICO", oConf.cmbTablas.Text)
        oConf.cmbServidores.SelectedIndex = 0
        Assert.Equal("127.0.0.1", oConf.txtDireccion.Text)
        ' The password is read back in clear text from the saved file.
        Assert.Equal("gcompra", oConf.txtPass.Text)
        ' Eliminar shows exactly one message box, which Durante closes without accepting.
        Assert.Single(Durante(Sub() oConf.btnEliminar.PerformClick()))
        Assert.Equal({"Sur"}, oConf.cmbServidores.Items.Cast(Of String))
        oConf.Close()
        Assert.Equal({"Sur"}, Abre(Of frmConfiguracion)().cmbServidores.Items.Cast(Of String))
        ' The file is searched for the name in the encrypted form Encriptar gives with the same
        ' keys, so the deletion has reached the file on disk.
        Assert.DoesNotContain(Encriptar("Norte", sKey, ClaveEncripto64), File.ReadAllText(sArcConf))
    End Sub

    <Fact>
    Public Sub Configuracion_DatosLocalesExportadosEImportadosYPlanillaDeConversiones()
        Conecta()
        Dim oConf = Abre(Of frmConfiguracion)()
        Dim sCopia = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".mdb")
        Dim bOriginal = File.ReadAllBytes(sDatosLocales)
        oConf.TabControl1.SelectedIndex = 1
        Durante(Sub() oConf.btnExportarTablaProveedores.PerformClick(), Elige(sCopia))
        ' Export writes an exact copy of the local data file at the path given to the save dialog.
        Assert.Equal(bOriginal, File.ReadAllBytes(sCopia))
        ' The appended text makes the local file differ from the copy, so restoring the original
        ' bytes proves the import copied the file back.
        File.AppendAllText(sDatosLocales, "cambio")
        Durante(Sub() oConf.btnImportarTablaProveedores.PerformClick(), Elige(sCopia))
        Assert.Equal(bOriginal, File.ReadAllBytes(sDatosLocales))

        Dim sPlanilla = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xls")
        ' The spreadsheet is created empty; the test checks only that its path is stored under
        ' General/Conversiones and shown again when the form reopens.
        File.WriteAllText(sPlanilla, "")
        Durante(Sub() oConf.btnExaminar.PerformClick(), Elige(sPlanilla))
        AgregaServidor(oConf, "Norte", "gcompra")
        oConf.btnAceptar.PerformClick()
        Assert.Equal(sPlanilla, New cIniArray().IniGet(sArcConf, "General", "Conversiones", ""))
        Assert.Equal(sPlanilla, Abre(Of frmConfiguracion)().txtConversiones.Text)
    End Sub

    <Fact>
    Public Sub Inicio_LeeLoGuardadoEnConfiguracionYLasBodegasIgnoradas()
        Conecta()
        Dim oConf = Abre(Of frmConfiguracion)()
        AgregaServidor(oConf, "Casa Matriz", "gcompra")
        oConf.cmbEmpresa.SelectedIndex = 1
        oConf.btnAceptar.PerformClick()
        ' The globals are cleared so that Main has to rebuild them from the saved configuration,
        ' and the setting "01,04" supplies the ignored warehouses.
        sConexion = "" : Empresa = "" : TablaCompras = "" : ConexionInfo = Nothing
        BodegasIgnoradas.Clear()
        GCompra.My.MySettings.Default.IgnorarBodegas = "01,04"
        Usuario = New ClsUsuario
        oBusqueda = Nothing : oCodigosAlt = Nothing
        Dim sIgnoradas As String()
        Try
            ' IngresaYCierra logs in and closes the main window, so all of startup runs;
            ' Assert.Empty requires that startup shows no message box.
            Assert.Empty(Durante(Sub() ModuloInicio.Main(), AddressOf IngresaYCierra))
        Finally
            sIgnoradas = BodegasIgnoradas.ToArray
            BodegasIgnoradas.Clear()
            GCompra.My.MySettings.Default.IgnorarBodegas = ""
        End Try
        ' The connection string matches the one Conecta builds, language included, although
        ' AgregaServidor never sets a language.
        Assert.Equal("uid=sa;pwd=gcompra;database=ERP;language=Español;address=127.0.0.1," & Puerto & ";", sConexion)
        Assert.Equal("Casa Matriz", ConexionInfo.Descripcion)
        Assert.Equal("02", Empresa)
        ' The company was changed to its second entry while the table was left on its first,
        ' giving 02 and TABPP01C.
        Assert.Equal("TABPP01C", TablaCompras)
        Assert.Equal({"01", "04"}, sIgnoradas)
        Assert.True(File.Exists(sDatosLocales))
        ' Buscar returning more than zero means the product was found in the data that startup
        ' loaded.
        Assert.True(oBusqueda.Buscar("FE0001", "KOPR") > 0)
        Assert.Equal("JPR", Usuario.Codigo)
        oCodigosAlt.RecargaDatosTabla()
        Assert.True(oCodigosAlt.Buscar("P-1001", "KOPRAL") > 0)
    End Sub

    <Fact>
    Public Sub Inicio_SinConexionNiEmpresa_ReabreConfiguracionParaElegirla()
        Conecta()
        ' The saved active configuration has a wrong password and no company, so startup cannot
        ' connect and has to open the configuration window.
        Dim oActiva As New ClsConfiguracion With {.Descripcion = "Local", .Server = "127.0.0.1", .Port = CInt(Puerto), .User_Name = "sa", .Password = "mala",
            .Database = "ERP", .Language = "Español", .OSAuthent = "No", .Empresa = "", .ListaCompras = "", .Sucursal = "", .IgnorarBodegas = "", .Bodegas = ""}
        oActiva.GuardarInfActiva()
        ' Clearing sDatosLocales lets the test check that the local data file was set up before
        ' the configuration window opened.
        sConexion = "" : Empresa = "" : TablaCompras = "" : ConexionInfo = Nothing : sDatosLocales = Nothing
        Usuario = New ClsUsuario
        Dim vistas As New List(Of Form), sDatosAlConfigurar As String = Nothing, iEmpresas As Integer, oError As Exception = Nothing
        Dim sServidor As String = Nothing
        Durante(Sub() ModuloInicio.Main(),
            Sub(f)
                If TypeOf f Is frmConfiguracion Then
                    Dim oConf = CType(f, frmConfiguracion)
                    vistas.Add(f)
                    ' In the first window there is no connection yet, so it has no companies;
                    ' Record.Exception keeps the ArgumentException from Aceptar inside this
                    ' handler so the window can still be closed.
                    If vistas.Count = 1 Then
                        sDatosAlConfigurar = sDatosLocales
                        iEmpresas = oConf.cmbEmpresa.Items.Count
                        AgregaServidor(oConf, "Local", "gcompra")
                        oError = Record.Exception(Sub() oConf.btnAceptar.PerformClick())
                        oConf.Close()
                    Else
                        ' The second window must show the Local server saved in the first window,
                        ' and choosing its first company lets startup go on.
                        sServidor = oConf.cmbServidores.Text
                        oConf.cmbEmpresa.SelectedIndex = 0
                        oConf.btnAceptar.PerformClick()
                    End If
                Else
                    IngresaYCierra(f)
                End If
            End Sub)
        Assert.Equal(2, vistas.Count)
        Assert.True(File.Exists(sDatosAlConfigurar))
        Assert.Equal(0, iEmpresas)
        Assert.IsType(Of ArgumentException)(oError)
        Assert.Equal("Local", sServidor)
        Assert.Equal("01", Empresa)
        Assert.Equal("TABPP01C", TablaCompras)
        Assert.Equal("JPR", Usuario.Codigo)
    End Sub

    <Fact>
    Public Sub TablaSucursales_CodigoDelPortalEditadoSeGuardaEnTABSU()
        Conecta()
        Dim oConf = Abre(Of frmConfiguracion)()
        oConf.TabControl1.SelectedIndex = 1
        Dim sNombres As New List(Of String)
        ' Each call opens the branch table, records the second row's name and code as they were
        ' before the edit, writes the new code and accepts.
        Dim Edita = Sub(codigo As String)
                        Durante(Sub() oConf.btnTablaSucursales.PerformClick(),
                            Sub(f)
                                Dim oGrilla = CType(f, frmTablaSucusales).DataGridView1
                                sNombres.Add(oGrilla(0, 1).Value & "=" & oGrilla(1, 1).Value)
                                oGrilla(1, 1).Value = codigo
                                CType(f, frmTablaSucusales).btnAceptar.PerformClick()
                            End Sub)
                    End Sub
        Edita("2002")
        ' TABSU is read straight from the database through its own table object, apart from the
        ' form.
        Dim oTabla As New clsTablaTABSU With {.ConnectionString = sConexion}
        oTabla.RecargaDatosTabla()
        oTabla.Buscar("CO", "KOSU")
        Assert.Equal("2002", oTabla.URBANIZ.Trim)
        oTabla.Buscar("CH", "KOSU")
        ' The CH row still holds 1001, so the edit changed only the row that was edited.
        Assert.Equal("1001", oTabla.URBANIZ.Trim)
        ' The second edit puts back the 1002 that the first call recorded, leaving TABSU as it was
        ' found.
        Edita("1002")
        oTabla.RecargaDatosTabla()
        oTabla.Buscar("CO", "KOSU")
        Assert.Equal("1002", oTabla.URBANIZ.Trim)
        Assert.Equal({"SUCURSAL CONCEPCION=1002", "SUCURSAL CONCEPCION=2002"}, sNombres)
        oConf.Close()
    End Sub

    <Fact>
    Public Sub IgnorarBodegas_LasMarcadasQuedanEnMySettings()
        Conecta()
        Dim oConf = Abre(Of frmConfiguracion)()
        oConf.TabControl1.SelectedIndex = 1
        Dim sFilas As New List(Of String)
        Try
            Durante(Sub() oConf.btnIgnorarBodegas.PerformClick(),
                Sub(f)
                    Dim oLista = CType(f, FrmIgnorarBodegas).ListView1
                    sFilas.AddRange(oLista.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "/" & i.SubItems(1).Text))
                    ' Checking the second and third rows stores their warehouse codes in that
                    ' order, 04 then 02, both in MySettings and in BodegasIgnoradas.
                    oLista.Items(1).Checked = True
                    oLista.Items(2).Checked = True
                    CType(f, FrmIgnorarBodegas).BtnAceptar.PerformClick()
                End Sub)
            Assert.Equal({"BODEGA CENTRAL CHILLAN/CASA MATRIZ CHILLAN", "BODEGA PATIO CHILLAN/CASA MATRIZ CHILLAN",
                          "BODEGA CONCEPCION/SUCURSAL CONCEPCION", "BODEGA TALCA/SUCURSAL TALCA"}, sFilas)
            Assert.Equal("04,02", GCompra.My.MySettings.Default.IgnorarBodegas)
            Assert.Equal({"04", "02"}, BodegasIgnoradas)
            ' Al abrirla de nuevo vienen marcadas, y aceptar las deja.
            Dim bMarcadas As New List(Of Boolean)
            Durante(Sub() oConf.btnIgnorarBodegas.PerformClick(),
                Sub(f)
                    bMarcadas.AddRange(CType(f, FrmIgnorarBodegas).ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Checked))
                    CType(f, FrmIgnorarBodegas).BtnAceptar.PerformClick()
                End Sub)
            Assert.Equal({False, True, True, False}, bMarcadas)
            Assert.Equal("04,02", GCompra.My.MySettings.Default.IgnorarBodegas)
        Finally
            ' Save writes the reset to disk as well, so the checked warehouses do not reach later
            ' runs.
            GCompra.My.MySettings.Default.IgnorarBodegas = ""
            GCompra.My.MySettings.Default.Save()
            BodegasIgnoradas.Clear()
        End Try
        oConf.Close()
    End Sub

    ''' <summary>Una tecla en la grilla, como la recibe el formulario.</summary>
    Private Shared Sub Tecla(g As DataGridView, tecla As Keys)
        ' OnKeyDown is protected, so it is called through reflection; it raises KeyDown, and the
        ' form's handlers see the key as if it were typed.
        GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyEventArgs(tecla)})
    End Sub

    <Fact>
    Public Sub Conversiones_ImportadasEditadasFiltradasBuscadasYEliminadas()
        Conecta()
        ' Startup is skipped, so the alternate-code and product tables in the globals are built
        ' here before the form opens.
        oCodigosAlt = New clsTablaTABCODAL With {.ConnectionString = sConexion}
        oBusqueda = New clsTablaMAEPR With {.ConnectionString = sConexion}
        oBusqueda.EjecutaQry("SELECT KOPR,NOKOPR FROM MAEPR")
        ' frmConfiguracion abre esta ventana como diálogo con su botón Conversiones; aquí se abre directo para manejarla.
        Dim oForm = Abre(Of frmConversiones)(), g = oForm.DataGridView1
        ' Reads column 0 of each row, leaving out the grid's empty new row.
        Dim Codigos = Function() g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToList()
        oForm.btnImportar.PerformClick()
        Assert.Equal(oCodigosAlt.Count, Codigos().Count)
        Dim iFila = Codigos().IndexOf("P-1002")
        Assert.Equal("ALICATE UNIVERSAL 8 PULG", g(4, iFila).Value)
        g.CurrentCell = g(5, iFila)
        g.BeginEdit(True)
        g.EditingControl.Text = "12"
        ' Moving the current cell to another one ends the edit and commits 12 into the factor
        ' cell.
        g.CurrentCell = g(6, iFila)
        ' The provider filter "76222" narrows the grid to the three E-50x codes.
        oForm.txtProveedor.Text = "76222"
        Assert.Equal({"E-501", "E-502", "E-503"}, Codigos().OrderBy(Function(c) c))
        g.CurrentCell = g(0, Codigos().IndexOf("E-502"))
        ' Delete on the current row raises one confirmation message box, and E-502 then leaves the
        ' grid.
        Assert.Equal({"¿Está seguro de querer eliminar este registro?"}, Durante(Sub() Tecla(g, Keys.Delete)))
        Assert.Equal({"E-501", "E-503"}, Codigos().OrderBy(Function(c) c))
        g.CurrentCell = g(0, g.NewRowIndex)
        ' Enter on the new row opens the search window; the first match for "cable 14awg" is
        ' chosen and fills the row, bringing back E-502.
        Durante(Sub() Tecla(g, Keys.Enter),
            Sub(f)
                Dim oBuscar = CType(f, frmBuscarCodAlt)
                oBuscar.TextBox1.Text = "cable 14awg"
                oBuscar.DataGridView1.Rows(0).Selected = True
                oBuscar.BtnAceptar.PerformClick()
            End Sub)
        ' NewRowIndex - 1 is the last real row, the one the search just added.
        Assert.Equal("E-502", g(0, g.NewRowIndex - 1).Value)
        Assert.Equal("CABLE THHN 14AWG 100M", g(1, g.NewRowIndex - 1).Value)
        Assert.Equal("EL0002", g(3, g.NewRowIndex - 1).Value)
        Assert.Equal("CABLE THHN 14 AWG ROLLO 100 MT", g(4, g.NewRowIndex - 1).Value)
        ' El código elegido queda guardado y su factor se edita como el de los importados.
        g.CurrentCell = g(5, g.NewRowIndex - 1)
        g.BeginEdit(True)
        g.EditingControl.Text = "3"
        g.CurrentCell = g(6, g.NewRowIndex - 1)
        oForm.btnAceptar.PerformClick()
        Dim oLocal As New clsTablaTablaConversiones
        oLocal.RecargaDatosTabla()
        ' The local key is the code joined to a provider code, as P-100276111111 and E-50276222222
        ' show; a found row leaves its factor in IXLERO.
        Assert.Equal(1, oLocal.Buscar("P-100276111111"))
        Assert.Equal(12.0, oLocal.IXLERO)
        Assert.Equal(1, oLocal.Buscar("E-50276222222"))
        Assert.Equal(3.0, oLocal.IXLERO)
        ' The local table holds as many rows as there are alternate codes, so rows hidden by the
        ' provider filter are saved too, and the deleted E-502 counts again once it is added back.
        Assert.Equal(oCodigosAlt.Count, oLocal.Count)
        oForm = Abre(Of frmConversiones)()
        g = oForm.DataGridView1
        ' A new form loads the saved rows, so the added E-502 is still there.
        Assert.Contains("E-502", Codigos())
        oForm.Close()
    End Sub

End Class
