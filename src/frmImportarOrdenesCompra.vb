' Lists purchase orders stored as XML in MAEEOC for a date range, rebuilds each one into a
' clsOrdenDeCompra held in Ordenes, and shows them in ListView1 with a colour-coded status. That
' status is derived from existing MAEEDO and KASIEDO records, the supplier master and the order's
' own Estado. The user can then filter by supplier or branch, mark orders as voided, inspect one
' in frmOrdenCompra, or export the checked rows to an Excel sheet. Procesar rechecks each checked
' order and writes a KASIEDO header with KASIDDO lines. Product codes from the XML are translated
' through oCodigosAlt and tProductos, so both must be loaded before CargaOrdenCompra reads them.
' List rows and Ordenes are linked only by the order number text, so every lookup from a row back
' to its order goes through RemueveCerosIzquierda.
Imports System.IO
Imports System.Net
Imports System.Xml

Public Class frmImportarOrdenesCompra

    Dim iColor As Integer = 0
    ''' <summary>
    ''' Folder for downloaded XML files, read once from the CarpetaCsv key on load. Choosing a
    ''' folder in btnDirectorio writes that key and sCarpetacsv but leaves this value unchanged
    ''' until the form loads again.
    ''' </summary>
    Dim Directorio As String
    Dim oFuncionarios As clsTablaTABFU
    ''' <summary>
    ''' Orders loaded by CargarOrdenes, keyed by NOrden. The filter handlers rebuild ListView1 from
    ''' here, so rows removed from the view stay here. Adding a second order with the same NOrden
    ''' raises an error, because Collection keys must be unique.
    ''' </summary>
    Dim Ordenes As New Collection
    ''' <summary>
    ''' WebClient that Navegador1_Navigating uses to fetch the XML bytes itself after it cancels the
    ''' browser's own navigation.
    ''' </summary>
    Dim WithEvents cliente As New WebClient
    Dim nombreFicheroXML As String = ""
    ''' <summary>
    ''' Navegador1_Navigating spins on DoEvents until this becomes True, and only then downloads.
    ''' </summary>
    Dim Descargando As Boolean = False
    Dim Logeado As Boolean = False
    ''' <summary>
    ''' Read by CargaOrdenCompra for each order's branch (KOSU, NOKOSU). CargarOrdenes reloads it,
    ''' together with tBodegas, before its loop.
    ''' </summary>
    Dim tSucursales As New clsTablaTABSU With {.ConnectionString = sConexion}
    ''' <summary>
    ''' Read by CargaOrdenCompra for product descriptions, units and RLUD. It is filled only in the
    ''' Load handler, not on each reload.
    ''' </summary>
    Dim tProductos As New clsTablaMAEPR With {.ConnectionString = sConexion}
    ''' <summary>
    ''' Branch warehouses; CargaOrdenCompra filters its rows by KOSU to choose the order's Bodega.
    ''' </summary>
    Dim tBodegas As New clsTablaTABBO With {.ConnectionString = sConexion}

    ''' <summary>
    ''' Interno stays True while the controls are filled, so selection handlers that check it, such
    ''' as cmbFuncionarios_SelectedIndexChanged, do not write settings; it is reset at the end. The
    ''' user's code is kept in TxtNombreUsuario.Tag, and Procesar later writes it as KOFUDO and
    ''' KOFULIDO.
    ''' </summary>
    Private Sub frmImportarOrdenesCompra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iniArray As cIniArray
        oFuncionarios = New clsTablaTABFU
        oFuncionarios.ConnectionString = sConexion
        Interno = True
        TxtNombreUsuario.Text = Usuario.Nombre
        TxtNombreUsuario.Tag = Usuario.Codigo

        'Leer directorios del archivo de configuración
        iniArray = New cIniArray
        Directorio = iniArray.IniGet(sArcConf, "General", "CarpetaCsv", 5)

        ' oCodigosAlt maps a supplier's product code (KOPRAL together with the supplier's KOEN) to
        ' an internal KOPR. CargarOrdenes requeries it before every load.
        oCodigosAlt.RecargaDatosTabla()
        ' COALESCE turns a missing NMARCA into a single space, which Trim reduces to "", so
        ' CargaOrdenCompra's Select Case treats it like "1".
        tProductos.EjecutaQry("SELECT KOPR,NOKOPR,COALESCE(NMARCA,' ') AS NMARCA,UD01PR,UD02PR,RLUD FROM MAEPR")

        LlenaComboSucursales()

        Interno = False
    End Sub

    ''' <summary>
    ''' Fills the branch filter with "&lt;Todas&gt;" at index 0 and then every trimmed NOKOSU, so
    ''' index 0 always exists. CmbSucursales_SelectedIndexChanged treats index 0 as no filter and
    ''' matches any other entry against each order's Sucursal.Nombre.
    ''' </summary>
    Private Sub LlenaComboSucursales()
        Dim oSucursales As New clsTablaTABSU
        oSucursales.ConnectionString = sConexion
        With oSucursales
            .RecargaDatosTabla()
            .MoveFirst()
            CmbSucursales.Items.Clear()
            CmbSucursales.Items.Add("<Todas>")
            Do While Not .EOF
                CmbSucursales.Items.Add(.NOKOSU.Trim)
                .MoveNext()
            Loop
            ' Clearing the items set the index to -1, so this raises
            ' CmbSucursales_SelectedIndexChanged, which rebuilds ListView1 from Ordenes (still
            ' empty on first load).
            CmbSucursales.SelectedIndex = 0
        End With
    End Sub

    Private Sub LlenaComboProveedores()
        Dim l As New List(Of String)
        Dim s As String
        CmbProveedores.Items.Clear()
        For Each item As ListViewItem In ListView1.Items
            If Not l.Contains(item.SubItems(2).Text) Then
                l.Add(item.SubItems(2).Text)
            End If
        Next
        CmbProveedores.Items.Add("<Todos>")
        For Each s In l
            CmbProveedores.Items.Add(s)
        Next
        ' Items.Clear reset the index to -1, so this always raises
        ' CmbProveedores_SelectedIndexChanged, which rebuilds every row from Ordenes with its
        ' Estado colour and no row checked.
        CmbProveedores.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' TABFU must return at least one row; with none, setting SelectedIndex to 0 raises an
    ''' out-of-range error.
    ''' </summary>
    Private Sub LlenaComboFuncionarios()
        With oFuncionarios
            .EjecutaQry("SELECT KOFU, NOKOFU FROM TABFU WITH ( NOLOCK ) ORDER BY NOKOFU")
            .MoveFirst()
            cmbFuncionarios.Items.Clear()
            Do While Not .EOF
                cmbFuncionarios.Items.Add(.NOKOFU.Trim)
                .MoveNext()
            Loop
            cmbFuncionarios.SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' The order matters: the supplier combo is built from the rows CargarOrdenes has just added,
    ''' and its index change then redraws those rows from Ordenes.
    ''' </summary>
    Private Sub btnCargarOrdenes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargarOrdenes.Click
        CargarOrdenes()
        LlenaComboProveedores()
    End Sub

    ''' <summary>
    ''' Reads a workbook through the Jet OLE DB provider, with the first row as column headers
    ''' (HDR=YES), and binds the first table of the result to the grid after clearing its columns.
    ''' Any failure is shown in a message box and leaves the grid unchanged. The function returns
    ''' True in both cases.
    ''' </summary>
    Public Function ImportExcellToDataGridView(ByRef path As String, ByVal Datagrid As DataGridView)
        Dim connectionString As String = "Provider=microsoft.jet.oledb.4.0;Data Source=" & path & ";Extended Properties=""Excel 8.0;Xml;HDR=YES;IMEX=2"";"
        Try
            ' create the connection 
            Dim cn As New System.Data.OleDb.OleDbConnection
            cn.ConnectionString = connectionString
            ' declare the command
            Dim cmd As New System.Data.OleDb.OleDbCommand("Select * From [{1}$]")
            ' declare the data set
            Dim ds As New DataSet
            ' declare the adpter
            Dim da As New System.Data.OleDb.OleDbDataAdapter
            ' declare the datatable
            Dim dt As New DataTable
            ' open the connection
            cn.Open()
            ' assign the command connection
            cmd.Connection = cn
            ' assign the command to the data adapter
            da.SelectCommand = cmd
            ' fill the data set
            da.Fill(ds)
            ' assign the dataset to our datatable
            dt = ds.Tables(0)
            Datagrid.Columns.Clear()
            Datagrid.DataSource = dt
        Catch Ex As Exception
            MsgBox(Ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds Ordenes and ListView1 from MAEEOC rows whose FechaIngreso lies between the two date
    ''' pickers, parsing each row's XML column with CargaOrdenCompra. Status is chosen in priority
    ''' order: a MAEEDO OCC document with that number gives Cargado, else a KASIEDO OCC with that
    ''' LIBRO gives Procesado, else a supplier missing from MAEEN gives Proveedor, else Estado 'A'
    ''' gives Anulado, else Pendiente. The first test that matches wins, so a voided order already
    ''' in MAEEDO still shows Cargado.
    ''' </summary>
    Private Sub CargarOrdenes()
        Dim Documentos As New XmlDocument
        Dim iniArray As cIniArray
        Dim oOrdenes As clsTablaMAEEDO
        Dim oKasiedo As clsTablaKASIEDO
        Dim oKasiddo As clsTablaKASIDDO
        Dim oMaeeen As clsTablaMAEEN
        Dim haylib As Integer
        Dim existedo As Integer
        Dim ExisteProv As Integer
        Dim cr As String = ""
        Dim r As Integer = 0
        Dim oSC As clsTablaSucursalesIxlero
        Me.Cursor = Cursors.WaitCursor
        CheckBox1.Checked = False

        oKasiedo = New clsTablaKASIEDO
        oKasiddo = New clsTablaKASIDDO

        Dim oTmaeeoc As New clsTablaMAEEOC
        oTmaeeoc.ConnectionString = sConexion

        ' Branches, warehouses and alternate codes are reloaded so CargaOrdenCompra sees rows
        ' added since the form opened.
        tBodegas.RecargaDatosTabla()
        tSucursales.RecargaDatosTabla()

        oCodigosAlt.EjecutaQry("SELECT * FROM TABCODAL")
        oOrdenes = New clsTablaMAEEDO
        oSC = New clsTablaSucursalesIxlero
        oMaeeen = New clsTablaMAEEN
        iniArray = New cIniArray
        ' Only MAEEN rows whose TIEN is not 'C' are loaded. ExisteProv counts matches in this
        ' in-memory table instead of querying once per order.
        oMaeeen.EjecutaQry("SELECT KOEN, NOKOEN FROM MAEEN WHERE TIEN <> 'C'")
        ListView1.Items.Clear()
        Ordenes.Clear()
        With oTmaeeoc
            ' Only the date part of each picker is sent, formatted as yyyy-MM-dd, and BETWEEN
            ' includes both ends of the range.
            .EjecutaQry("SELECT NroOrdenCompra, Sucursal, IdSucursalCliente, RutProveedor, CodigoProveedor, FORMAT(FechaIngreso,'dd-MM-yyyy'), Neto, Iva, Total, NombreFantasia, RazonSocial, XML, Estado FROM MAEEOC WHERE FechaIngreso BETWEEN  {d '" & Format(DTDesde.Value, "yyyy-MM-dd") & "'} AND {d '" & Format(DTHasta.Value, "yyyy-MM-dd") & "'}")
            .MoveFirst()
            Dim oOrden As clsOrdenDeCompra
            Do While Not .EOF
                oOrden = New clsOrdenDeCompra
                ' The XML column is parsed with LINQ to XML; malformed content raises here and
                ' stops the load partway through the rows.
                Dim Xml As System.Xml.Linq.XElement = System.Xml.Linq.XElement.Parse(.XML)
                oOrden = CargaOrdenCompra(Xml)

                Dim lvItem As New ListViewItem
                lvItem.UseItemStyleForSubItems = False

                ' Column 0 holds NOrden passed through Ceros_Izquierda with width 10. The MAEEDO
                ' and KASIEDO queries match this text, not NOrden itself, as NUDO and LIBRO, and
                ' later lookups turn it back into a key with RemueveCerosIzquierda.
                lvItem.Text = Ceros_Izquierda(oOrden.NOrden, 10)
                lvItem.SubItems.Add(Format(oOrden.FechaIngreso, "dd-MM-yyyy"))
                lvItem.SubItems.Add(oOrden.Proveedor.NombreFantasia)
                lvItem.SubItems.Add(oOrden.Sucursal.Nombre)
                lvItem.SubItems.Add(FormatNumber(oOrden.Total, 0))
                ' Both queries return a row count that is used only as a flag. Quotes are doubled
                ' so the text forms a valid SQL literal.
                existedo = oOrdenes.EjecutaQry("SELECT IDMAEEDO, NUDO FROM MAEEDO WHERE TIDO = 'OCC' AND NUDO = '" & lvItem.Text.Replace("'", "''") & "'")
                haylib = oKasiedo.EjecutaQry("SELECT NUDO FROM KASIEDO WHERE TIDO = 'OCC' AND LIBRO = '" & lvItem.Text.Replace("'", "''") & "'")
                ' DataTable.Compute counts KOEN values equal to the supplier code built by
                ' CargaOrdenCompra. Zero means the supplier is not among the loaded MAEEN rows.
                ExisteProv = Convert.ToInt32(oMaeeen.Datos.Compute("COUNT(KOEN)", ("KOEN = '" + oOrden.Proveedor.Codigo.Replace("'", "''") + "'")))
                If existedo > 0 Then
                    oOrden.Estado = "Cargado"
                    lvItem.SubItems.Add("Cargado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightCoral
                ElseIf haylib > 0 Then
                    oOrden.Estado = "Procesado"
                    lvItem.SubItems.Add("Procesado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightYellow
                ElseIf ExisteProv = 0 Then
                    oOrden.Estado = "Proveedor"
                    lvItem.SubItems.Add("Proveedor")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.Orange
                ' .Estado here is the MAEEOC column of the current row, not oOrden.Estado;
                ' MarcarComoAnulada writes 'A' into it.
                ElseIf .Estado = "A" Then
                    oOrden.Estado = "Anulado"
                    lvItem.SubItems.Add("Anulado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.Violet
                Else
                    oOrden.Estado = "Pendiente"
                    lvItem.SubItems.Add("Pendiente")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightGreen
                End If
                ListView1.Items.Add(lvItem)

                ' Keyed by NOrden, which RemueveCerosIzquierda must reproduce from column 0.
                ' Procesar, the double-click view and the void menu items all depend on that match
                ' to find the order.
                Ordenes.Add(oOrden, oOrden.NOrden)

                .MoveNext()
            Loop
        End With

        Label2.Text = "Cant.Ordenes: " & ListView1.Items.Count.ToString
        ' Setting True and then False raises CheckedChanged even when the box was already False.
        ' Every row is checked and then unchecked, leaving no row selected for processing.
        CheckBox1.Checked = True
        CheckBox1.Checked = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Saves the chosen folder under General/CarpetaCsv in sArcConf and in sCarpetacsv; cancelling
    ''' leaves both as they were.
    ''' </summary>
    Private Sub btnDirectorio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDirectorio.Click
        Dim oDlg As New FolderBrowserDialog
        Dim iniArray As cIniArray
        Dim ret As DialogResult
        ret = oDlg.ShowDialog
        If ret = Windows.Forms.DialogResult.Cancel Then Exit Sub
        sCarpetacsv = oDlg.SelectedPath
        iniArray = New cIniArray
        iniArray.IniWrite(sArcConf, "General", "CarpetaCsv", sCarpetacsv)
    End Sub

    Private Sub btnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a file name from the text after the last "=" by walking backwards one character at a
    ''' time. For "informe.aspx?N=1234" it collects "1234" and returns "oc_1234.xml". With no "=",
    ''' the loop ends without adding the prefix and returns the whole input; an empty input returns
    ''' "".
    ''' </summary>
    Private Function ExtraeNombreArchivo(ByVal sDireccion As String) As String
        Dim i As Integer
        Dim c As String = ""
        Dim d As String = ""
        For i = sDireccion.Length - 1 To 0 Step -1
            c = sDireccion.Substring(i, 1)
            If c = "=" Then
                d = "oc_" & d & ".xml"
                Exit For
            End If
            d = c & d
        Next
        Return d
    End Function

    ''' <summary>
    ''' Removes rows shown as Cargado or Borrado from the view only. Ordenes keeps those orders, so
    ''' the next filter change or reload shows them again.
    ''' </summary>
    Private Sub btnBorrarCargadas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBorrarCargadas.Click
        If ListView1.Items.Count = 0 Then Exit Sub
        For Each item As ListViewItem In ListView1.Items
            If item.SubItems(5).Text = "Cargado" Or item.SubItems(5).Text = "Borrado" Then
                ListView1.Items.RemoveAt(item.Index)
            End If
        Next
        Label2.Text = "Cant.Ordenes: " & ListView1.Items.Count.ToString
    End Sub

    ''' <summary>
    ''' Copies the header box's state to every row, so the checked set that Procesar and btnExportar
    ''' use can be changed in one click.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim chk As Boolean = CheckBox1.Checked
        For Each item As ListViewItem In ListView1.Items
            item.Checked = chk
        Next
    End Sub

    Private Sub btnProcesar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcesar.Click
        Procesar(True)
    End Sub

    ''' <summary>
    ''' For each checked row it first repeats the MAEEDO and KASIEDO checks, since either document
    ''' may have been created after the list was loaded; such rows are only recoloured. Otherwise
    ''' each product must have an alternate-code mapping for this supplier. Only an order whose
    ''' products all map stays Aprobado, and with chkGrabar checked it is written as one KASIEDO
    ''' header plus one KASIDDO line per product. With chkGrabar unchecked the run only validates,
    ''' leaving Aprobado in green.
    ''' </summary>
    Private Sub Procesar(ByVal SinDialogo As Boolean)
        Dim Documentos As XmlDocument
        Dim oOrdenes As clsTablaMAEEDO
        Dim oProductos As clsTablaMAEPR
        Dim oKasiedo As clsTablaKASIEDO
        Dim oKasiddo As clsTablaKASIDDO
        Dim oMaeeen As clsTablaMAEEN
        Dim haylib As Integer
        Dim existedo As Integer
        Dim oSC As clsTablaSucursalesIxlero

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        If ListView1.CheckedItems.Count = 0 Then
            MsgBox("Primero debe seleccionar las ordenes a procesar", MsgBoxStyle.Exclamation, "Procesar Ordenes de Compra")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        oKasiedo = New clsTablaKASIEDO
        oKasiddo = New clsTablaKASIDDO
        oOrdenes = New clsTablaMAEEDO
        oSC = New clsTablaSucursalesIxlero
        oMaeeen = New clsTablaMAEEN
        oProductos = New clsTablaMAEPR
        ' TIPR for every written line is looked up in this table, which is loaded once per run
        ' rather than per product.
        oProductos.EjecutaQry("SELECT KOPR, NOKOPR, UD01PR, TIPR FROM MAEPR WITH ( NOLOCK )")

        oSC.RecargaDatosTabla()
        Dim DR() As DataRow
        Documentos = New XmlDocument

        For Each item1 As ListViewItem In ListView1.CheckedItems
            item1.UseItemStyleForSubItems = False
            ' LightBlue marks the row being worked on, and DoEvents lets the list repaint before
            ' the database calls.
            item1.SubItems(5).BackColor = Color.LightBlue
            Application.DoEvents()
            ' Looks the order up by the row text with its padding removed; a text that matches no
            ' key raises here.
            Dim oOrden = CType(Ordenes(RemueveCerosIzquierda(item1.Text)), clsOrdenDeCompra)
            Dim todobien As Integer = 0
            existedo = oOrdenes.EjecutaQry("SELECT IDMAEEDO, NUDO FROM MAEEDO WITH ( NOLOCK ) WHERE TIDO = 'OCC' AND NUDO = '" & item1.Text.Replace("'", "''") & "'")
            haylib = oKasiedo.EjecutaQry("SELECT NUDO FROM KASIEDO WITH ( NOLOCK ) WHERE TIDO = 'OCC' AND LIBRO = '" & item1.Text.Replace("'", "''") & "'")
            If existedo > 0 Then
                item1.SubItems(5).Text = "Cargado"
                item1.UseItemStyleForSubItems = False
                item1.SubItems(5).BackColor = Color.LightCoral
            ElseIf haylib > 0 Then
                item1.SubItems(5).Text = "Procesado"
                item1.UseItemStyleForSubItems = False
                item1.SubItems(5).BackColor = Color.LightYellow
            ElseIf item1.SubItems(5).Text = "Anulado" Then
                item1.SubItems(5).Text = "Anulado"
                item1.UseItemStyleForSubItems = False
                item1.SubItems(5).BackColor = Color.Violet
            Else
                todobien = 0
                item1.SubItems(5).Text = "Aprobado"
                ' The product scan stops at the first empty CodigoProducto, and the write loop
                ' below stops at the same place. A product with no TABCODAL row for this supplier
                ' turns the row to Revisar, and since that is not Aprobado the order is not
                ' written.
                For Each oListP As clsProducto In oOrden.Productos
                    If oListP.CodigoProducto = "" Then Exit For
                    DR = oCodigosAlt.Datos.Select("KOPRAL = '" + oListP.CodigoProducto.Replace("'", "''") + "' AND KOEN = '" + oOrden.Proveedor.Codigo.Replace("'", "''") + "'")
                    If DR.Count = 0 Then
                        item1.SubItems(5).Text = "Revisar"
                        item1.SubItems(5).BackColor = Color.Yellow
                        Application.DoEvents()
                    Else
                        oProductos.Buscar(oListP.CodigoRandom, "KOPR")
                    End If
                Next
                If item1.SubItems(5).Text = "Aprobado" Then
                    If chkGrabar.Checked Then
                        item1.SubItems(5).Text = "Procesado"
                        item1.SubItems(5).BackColor = Color.LightYellow
                        oOrden.Estado = "Procesado"
                        ' porciva is applied as a percentage: a factor of 1 + 19/100 = 1.19 for
                        ' gross prices and 0.19 for line tax.
                        Dim porciva As Single = 19.0
                        ' The header is filled and added first because each line copies .IDMAEEDO
                        ' and .ENDO from it after Agregar.
                        oKasiedo.NuevoRegistro()
                        With oKasiedo
                            .MoveFirst()
                            .TIDO = "OCC"
                            .SUDO = oOrden.Sucursal.Codigo
                            ' NUDO and LIBRO both take the padded row text. The KOSIEDO check here
                            ' and in CargarOrdenes matches that LIBRO, so a written order shows
                            ' Procesado from then on.
                            .NUDO = item1.Text
                            .EMPRESA = "01"
                            .KOFUDO = TxtNombreUsuario.Tag
                            .ENDO = "96726970"
                            .ENDOFI = oOrden.Proveedor.Codigo
                            .TIGEDO = "I"
                            .FEEMDO = oOrden.FechaIngreso
                            .ESPGDO = "S"
                            .MEARDO = "N"
                            .MODO = "$"
                            .TIMODO = "N"
                            .TAMODO = 700D
                            .VABRDO = oOrden.Total
                            .VANEDO = oOrden.Neto
                            .VAIVDO = oOrden.Iva
                            ' Both due dates are FechaIngreso plus Plazo days, with a single
                            ' instalment (NUVEDO = 1). For example, Plazo 30 gives a date thirty
                            ' days after the order date.
                            .FE01VEDO = DateAdd(DateInterval.Day, oOrden.Plazo, oOrden.FechaIngreso)
                            .FEULVEDO = .FE01VEDO
                            .NUVEDO = 1D
                            .LIBRO = .NUDO
                            .LAHORA = Today
                            .FLIQUIFCV = oOrden.FechaIngreso
                            .KOCRYPT = "442E6F06FFD5FFAE0D0387A3BDE3F4"
                            ' LISACTIVA and each line's KOLTPR take TablaCompras; the TABPRE query
                            ' below uses the last three characters of this value.
                            .LISACTIVA = TablaCompras
                            .Agregar()

                            todobien = 1
                            For k2 = 0 To oOrden.Productos.Count - 1
                                Dim oItem As clsProducto = oOrden.Productos(k2)
                                If oItem.CodigoProducto = "" Then Exit For

                                oKasiddo.NuevoRegistro()
                                oKasiddo.IDMAEEDO = .IDMAEEDO
                                oKasiddo.IDMAEDDO = 0

                                oKasiddo.EMPRESA = "01"
                                oKasiddo.ENDO = .ENDO
                                oKasiddo.LILG = "SI"
                                oKasiddo.NULIDO = Ceros_Izquierda(todobien, 5)
                                oKasiddo.SULIDO = oOrden.Sucursal.Codigo
                                oKasiddo.BOSULIDO = oOrden.Sucursal.Bodega
                                oKasiddo.KOFULIDO = TxtNombreUsuario.Tag

                                ' ALTERNAT keeps the supplier's code from the XML, while KOPRCT
                                ' takes the mapped internal code CodigoRandom. Quantities and
                                ' units come from the conversion CargaOrdenCompra made.
                                oKasiddo.ALTERNAT = oItem.CodigoProducto
                                Dim oT As New clsTablaMAEPR
                                oProductos.Buscar(oItem.CodigoRandom, "KOPR")
                                oKasiddo.TIPR = oProductos.TIPR
                                oKasiddo.KOPRCT = oItem.CodigoRandom
                                oKasiddo.UDTRPR = 1D
                                oKasiddo.RLUDPR = oItem.RLUD
                                oKasiddo.CAPRCO1 = oItem.CantidadRandom
                                oKasiddo.UD01PR = oItem.UnidadRandom
                                oKasiddo.CAPRCO2 = oItem.CantidadRandom2
                                oKasiddo.UD02PR = oItem.UnidadRandom2
                                oKasiddo.KOLTPR = TablaCompras
                                oKasiddo.ALTERNAT = oItem.CodigoProducto
                                oKasiddo.MOPPPR = "$"
                                oKasiddo.TIMOPPPR = "N"
                                oKasiddo.TAMOPPPR = 1
                                Dim oPre As New clsTablaTABPRE
                                ' Fetches one price row for the internal code and price list.
                                ' LISACTIVA equals TablaCompras here, so Substring(Length - 3)
                                ' gives the last three characters of TablaCompras; a list name
                                ' shorter than three characters raises an error.
                                oPre.EjecutaQry("SELECT TOP 1 * FROM TABPRE WHERE KOPR = '" & oItem.CodigoRandom.Replace("'", "''") & "' AND KOLT = '" & TablaCompras.Substring(.LISACTIVA.Length - 3).Replace("'", "''") & "'")
                                oPre.MoveFirst()

                                ' The list net price is PP01UD, while PPPRNE is the order's own
                                ' unit price. Gross list prices add porciva, so PP01UD 1000 gives
                                ' 1190.
                                oKasiddo.PPPRNELT = oPre.PP01UD
                                oKasiddo.PPPRNE = oItem.PrecioUnitario
                                oKasiddo.PPPRBRLT = oPre.PP01UD * (1 + porciva / 100)
                                oKasiddo.PPPRBR = oPre.PP01UD * (1 + porciva / 100)
                                oKasiddo.POIVLI = porciva
                                ' Line amounts come from the XML total: TotalProducto 10000 gives
                                ' VAIVLI 1900 and VABRLI 11900.
                                oKasiddo.VAIVLI = oItem.TotalProducto * (porciva / 100)
                                oKasiddo.VANELI = oItem.TotalProducto
                                oKasiddo.VABRLI = oItem.TotalProducto + oKasiddo.VAIVLI
                                oKasiddo.TIGELI = "I"
                                oKasiddo.NOKOPR = oItem.DescripcionRandom
                                oKasiddo.PPOPPR = oPre.PP01UD
                                oKasiddo.Agregar()
                                todobien = todobien + 1
                            Next
                        End With
                    Else
                        item1.SubItems(5).Text = "Aprobado"
                        item1.SubItems(5).BackColor = Color.LightGreen
                    End If
                End If
                Application.DoEvents()
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Inverts the checked state of every row in the current view.
    ''' </summary>
    Private Sub SwapSeleccion()
        For Each item As ListViewItem In ListView1.Items
            item.Checked = Not item.Checked
        Next
    End Sub

    ''' <summary>
    ''' Depth-first search that returns the first node with the given name, or Nothing if none
    ''' matches. A child's subtree is searched before the child itself is compared. So a match
    ''' inside an earlier child wins over a later sibling, and a node sharing its name with one of
    ''' its descendants yields the descendant. This overload starts from a document, and the
    ''' recursion continues in the XmlNode overload.
    ''' </summary>
    Private Function BuscaNodo(ByRef ArchivoXML As XmlDocument, ByVal sNombreNodo As String) As XmlNode
        Dim oNode As XmlNode = Nothing
        For Each nodoDetalleHijo As XmlNode In ArchivoXML.ChildNodes
            If nodoDetalleHijo.HasChildNodes Then
                oNode = BuscaNodo(nodoDetalleHijo, sNombreNodo)
                If Not IsNothing(oNode) Then
                    Exit For
                End If
            End If
            If nodoDetalleHijo.Name = sNombreNodo Then
                oNode = nodoDetalleHijo
                Exit For
            End If
        Next
        Return oNode
    End Function

    ''' <summary>
    ''' Same search, starting from any node. Callers chain it (oc, then cabecera, then
    ''' fecha_generacion), so each call searches only inside the previous result.
    ''' </summary>
    Private Function BuscaNodo(ByRef ArchivoXML As XmlNode, ByVal sNombreNodo As String) As XmlNode
        Dim oNode As XmlNode = Nothing
        For Each nodoDetalleHijo As XmlNode In ArchivoXML.ChildNodes
            If nodoDetalleHijo.HasChildNodes Then
                oNode = BuscaNodo(nodoDetalleHijo, sNombreNodo)
                If Not IsNothing(oNode) Then
                    Exit For
                End If
            End If
            If nodoDetalleHijo.Name = sNombreNodo Then
                oNode = nodoDetalleHijo
                Exit For
            End If
        Next
        Return oNode
    End Function

    ''' <summary>
    ''' Stores the chosen employee's NOKOFU, as found by Buscar, under General/UsuarioImportarOC. It
    ''' is skipped while Interno is True, so filling the combo does not overwrite the saved value.
    ''' </summary>
    Private Sub cmbFuncionarios_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFuncionarios.SelectedIndexChanged
        Dim iniArray As cIniArray
        If Interno Then Exit Sub
        oFuncionarios.Buscar(cmbFuncionarios.Text, "NOKOFU")
        iniArray = New cIniArray
        iniArray.IniWrite(sArcConf, "General", "UsuarioImportarOC", oFuncionarios.NOKOFU)
    End Sub

    ''' <summary>
    ''' A right-click offers Marcar for Pendiente rows and Desmarcar for Anulado rows. For any other
    ''' status, both items keep the visibility set on the previous right-click. A selected row is
    ''' required, because SelectedItems(0) is read.
    ''' </summary>
    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If ListView1.SelectedItems(0).SubItems(5).Text = "Anulado" Then
                Me.MarcarComoAnuladaToolStripMenuItem.Visible = False
                Me.DesmarcarComoAnuladaToolStripMenuItem.Visible = True
            ElseIf ListView1.SelectedItems(0).SubItems(5).Text = "Pendiente" Then
                Me.MarcarComoAnuladaToolStripMenuItem.Visible = True
                Me.DesmarcarComoAnuladaToolStripMenuItem.Visible = False
            End If

            Me.ContextMenuStrip1.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Opens frmOrdenCompra for the double-clicked order. It fills the header boxes and one grid
    ''' row per product, up to the first empty CodigoProducto, and hands the order object over in
    ''' _Orden.
    ''' </summary>
    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim itm As ListViewItem = ListView1.SelectedItems(0)

            Dim [oF] As New frmOrdenCompra
            Dim oC As clsOrdenDeCompra
            Try
                oC = CType(Ordenes(RemueveCerosIzquierda(itm.Text)), clsOrdenDeCompra)
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            Dim oProv As New clsTablaMAEEN
            ' The supplier name comes from MAEEN rows whose TIEN is not 'C'. With no match the
            ' supplier box is left blank, while the RUT box still shows the code.
            Dim hay As Integer = oProv.EjecutaQry("SELECT KOEN, NOKOEN FROM MAEEN WITH ( NOLOCK ) WHERE KOEN = '" + oC.Proveedor.Codigo.Replace("'", "''") + "' AND TIEN NOT LIKE 'C'")
            oProv.MoveFirst()

            [oF].txtNumero.Text = itm.Text
            [oF].txtFecha.Text = FormatDateTime(oC.FechaIngreso, DateFormat.ShortDate)
            [oF].txtMonto.Text = FormatNumber(oC.Total, 0)
            [oF].txtSucursal.Text = oC.Sucursal.Nombre
            [oF].txtRut.Text = oC.Proveedor.Codigo
            If hay = 0 Then
                [oF].txtProveedor.Text = ""
            Else
                [oF].txtProveedor.Text = oProv.NOKOEN.Trim
            End If
            Dim n As Integer = 0
            For Each item As clsProducto In oC.Productos
                If item.CodigoProducto = "" Then Exit For
                [oF].DataGridView1.Rows.Add(item.CodigoProducto, item.DescripcionProducto, item.CodigoRandom, item.DescripcionRandom, item.Unidad, item.UnidadRandom, item.Cantidad, item.CantidadRandom, FormatNumber(item.PrecioUnitario, 2), FormatNumber(item.TotalProducto, 0))
                n += 1
            Next
            [oF]._Orden = oC
            [oF].btnCodigoAlt.Visible = True
            [oF].ShowDialog(Me)

        End If
    End Sub

    ''' <summary>
    ''' Exports the checked rows to a new workbook in a new Excel instance: titles in row 3 and one
    ''' row per order from row 4. It adds thin borders around the block and a Letter portrait page
    ''' setup, then makes Excel visible with the workbook unsaved.
    ''' </summary>
    Private Sub btnExportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportar.Click
        Dim ssheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim appl As New Microsoft.Office.Interop.Excel.Application
        Dim Libro As Microsoft.Office.Interop.Excel.Workbook
        Dim i As Integer
        Dim cProd As String
        Dim ProdItem As ListViewItem
        Libro = appl.Workbooks.Add
        ssheet = Libro.ActiveSheet
        i = 3
        cProd = ""

        ' Range.Formula receives plain values here, so text, dates and numbers are stored as
        ' constants rather than formulas.
        ssheet.Range("A" & i.ToString).Formula = "No.Orden"
        ssheet.Range("B" & i.ToString).Formula = "Fecha"
        ssheet.Range("B" & i.ToString).ColumnWidth = 9
        ssheet.Range("B:B").HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
        ssheet.Range("C" & i.ToString).Formula = "Proveedor"
        ssheet.Range("C" & i.ToString).ColumnWidth = 39
        ssheet.Range("D" & i.ToString).Formula = "Sucursal"
        ssheet.Range("D" & i.ToString).ColumnWidth = 12
        ssheet.Range("E" & i.ToString).Formula = "Monto"
        ssheet.Range("E" & i.ToString).ColumnWidth = 12
        ssheet.Range("F" & i.ToString).Formula = "Edo"
        ssheet.Range("F" & i.ToString).ColumnWidth = 4

        ssheet.Range("A" & i.ToString & ":" & "F" & i.ToString).Font.Bold = True
        ssheet.Range("A" & i.ToString & ":" & "F" & i.ToString).Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
        i = 4
        For Each ProdItem In ListView1.CheckedItems
            ssheet.Range("A" & i.ToString).Formula = ProdItem.Text
            ' The date is read back as the dd-MM-yyyy text it was shown in. CDbl below reads the
            ' grouped amount using the current culture's separators.
            ssheet.Range("B" & i.ToString).Formula = Date.ParseExact(ProdItem.SubItems(1).Text, "dd-MM-yyyy", Globalization.CultureInfo.InvariantCulture)
            ssheet.Range("C" & i.ToString).Formula = ProdItem.SubItems(2).Text
            ssheet.Range("D" & i.ToString).Formula = ProdItem.SubItems(3).Text
            ssheet.Range("E" & i.ToString).Formula = CDbl(ProdItem.SubItems(4).Text)
            ssheet.Range("E" & i.ToString).NumberFormat = "#,##0.00"
            ' Only the first four characters of the status go into column F, e.g. "Pendiente"
            ' becomes "Pend". Every status this form writes has at least four characters.
            ssheet.Range("F" & i.ToString).Formula = ProdItem.SubItems(5).Text.Substring(0, 4)
            i += 1
        Next ProdItem
        ' i ends one past the last written row; stepping back gives the last data row. For
        ' example, three checked rows fill rows 4 to 6, and i returns to 6.
        i = i - 1
        ssheet.Range("A4:F" & i.ToString).Font.Size = 9
        ssheet.Range("A4:F" & i.ToString).Select()
        'Recuadro
        With appl.Selection
            .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
            .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .ColorIndex = 0
                .TintAndShade = 0
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .ColorIndex = 0
                .TintAndShade = 0
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .ColorIndex = 0
                .TintAndShade = 0
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .ColorIndex = 0
                .TintAndShade = 0
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .ColorIndex = 0
                .TintAndShade = 0
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .ColorIndex = 0
                .TintAndShade = 0
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
            End With
        End With

        ' Page-setup changes are made between PrintCommunication False and True, so Excel applies
        ' them in one batch instead of contacting the printer for each property.
        appl.PrintCommunication = False

        With ssheet.PageSetup
            .PrintTitleRows = ""
            .PrintTitleColumns = ""
        End With
        appl.PrintCommunication = True
        ssheet.PageSetup.PrintArea = ""
        appl.PrintCommunication = False
        With ssheet.PageSetup
            .LeftHeader = ""
            .CenterHeader = ""
            .RightHeader = ""
            .LeftFooter = ""
            .CenterFooter = ""
            .RightFooter = ""
            .LeftMargin = appl.InchesToPoints(0.25)
            .RightMargin = appl.InchesToPoints(0.25)
            .TopMargin = appl.InchesToPoints(0.75)
            .BottomMargin = appl.InchesToPoints(0.75)
            .HeaderMargin = appl.InchesToPoints(0.3)
            .FooterMargin = appl.InchesToPoints(0.3)
            .PrintHeadings = False
            .PrintGridlines = False
            .PrintComments = Microsoft.Office.Interop.Excel.XlPrintLocation.xlPrintNoComments
            .PrintQuality = 600
            .CenterHorizontally = False
            .CenterVertically = False
            .Orientation = Microsoft.Office.Interop.Excel.XlPageOrientation.xlPortrait
            .Draft = False
            .PaperSize = Microsoft.Office.Interop.Excel.XlPaperSize.xlPaperLetter
            .FirstPageNumber = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
            .Order = Microsoft.Office.Interop.Excel.XlOrder.xlDownThenOver
            .BlackAndWhite = False
            .Zoom = 100
            .PrintErrors = Microsoft.Office.Interop.Excel.XlPrintErrors.xlPrintErrorsDisplayed
            .OddAndEvenPagesHeaderFooter = False
            .DifferentFirstPageHeaderFooter = False
            .ScaleWithDocHeaderFooter = True
            .AlignMarginsHeaderFooter = True
            .EvenPage.LeftHeader.Text = ""
            .EvenPage.CenterHeader.Text = ""
            .EvenPage.RightHeader.Text = ""
            .EvenPage.LeftFooter.Text = ""
            .EvenPage.CenterFooter.Text = ""
            .EvenPage.RightFooter.Text = ""
            .FirstPage.LeftHeader.Text = ""
            .FirstPage.CenterHeader.Text = ""
            .FirstPage.RightHeader.Text = ""
            .FirstPage.LeftFooter.Text = ""
            .FirstPage.CenterFooter.Text = ""
            .FirstPage.RightFooter.Text = ""
        End With
        ' Waits about two seconds while still processing window messages, then sets
        ' PrintCommunication back to True. Any error jumps back to GoHere and repeats the
        ' assignment until Excel accepts it.
        Dim n As Date = DateAdd(DateInterval.Second, 2, Now)
        Do While n > Now : Application.DoEvents() : Loop
GoHere:
        On Error GoTo GoHere
        appl.PrintCommunication = True
        On Error GoTo 0
        ssheet.Range("A1").Select()
        appl.Visible = True
    End Sub

    ''' <summary>
    ''' Empty URLs are waited out, the customer home page triggers the download, and other pages
    ''' either pass through or wait for Descargando. For the download, the browser navigation is
    ''' cancelled and the bytes are fetched with cliente. They are written to Directorio under
    ''' nombreFicheroXML, then reread as ASCII text and parsed.
    ''' </summary>
    Private Sub Navegador1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs)
        Do While e.Url.ToString = "" : Application.DoEvents() : Loop
        If e.Url.ToString <> "" Then
            Select Case e.Url.ToString
                Case "https://portal.example/"
                Case "https://portal.example/clientes/home.aspx"
                    Do While Descargando = False : Application.DoEvents() : Loop
                    Dim SaveLocation As String = Path.Combine(Directorio, nombreFicheroXML)
                    e.Cancel = True
                    Dim contenido As Byte()
                    contenido = cliente.DownloadData(e.Url)
                    IO.File.WriteAllBytes(SaveLocation, contenido)
                    Dim XML As New XmlDocument, rd As StreamReader
                    Dim XMLconten As String
                    rd = FileIO.FileSystem.OpenTextFileReader(SaveLocation, System.Text.Encoding.ASCII)
                    XMLconten = rd.ReadToEnd()
                    rd.Close()
                    ' With no resolver, external DTDs and entities referenced by the downloaded
                    ' XML are not fetched.
                    XML.XmlResolver = Nothing
                    XML.LoadXml(XMLconten)
                    ' The generation date is found by chaining searches oc, cabecera,
                    ' fecha_generacion. The file's creation time is then set to it, so the file
                    ' carries the order's date rather than the download time.
                    Dim oc As XmlNode = BuscaNodo(XML, "oc")
                    Dim cabecera As XmlNode = BuscaNodo(oc, "cabecera")
                    Dim fecha As XmlNode = BuscaNodo(cabecera, "fecha_generacion")
                    ' If fecha_generacion is missing, or its text cannot be converted to a Date,
                    ' the error is swallowed and the file keeps its own creation time.
                    Try
                        Dim fech As Date = fecha.InnerText
                        System.IO.File.SetCreationTime(SaveLocation, fech)
                    Catch ex As Exception

                    End Try
                Case "https://portal.example/clientes/micuenta/informeDeOrdenes.aspx?intIdTipoNegocio=-1"
                Case "https://portal.example/Reportes/ReportesPDF.aspx?strTipoReporte=XML&N=5892907"
                Case Else
                    Do While Descargando = False : Application.DoEvents() : Loop
            End Select
        End If
    End Sub

    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub

    ''' <summary>
    ''' Builds a clsOrdenDeCompra from one order element. Header values are copied from children of
    ''' the same name, and the branch is resolved through tSucursales and tBodegas. The supplier
    ''' code is derived from the RUT, and each Detalle/Producto becomes a clsProducto whose internal
    ''' code, units and quantities are translated through oCodigosAlt and tProductos. Value on
    ''' Elements(...) is the first matching element's text, or Nothing when there is none.
    ''' </summary>
    Private Function CargaOrdenCompra(ByVal XmlOrden As System.Xml.Linq.XElement) As clsOrdenDeCompra
        ' The empty namespace means the element names must appear unqualified in the XML.
        Dim oFm As XNamespace = XNamespace.Get("")
        Dim oNroOrdenCompra = oFm.GetName("NroOrdenCompra")
        Dim oNumeroPreventa = oFm.GetName("NumeroPreventa")               'Nuevo XML Cotizaciones
        Dim oNumeroImportacion = oFm.GetName("NumeroImportacion")         'Nuevo XML Cotizaciones
        Dim oTipoOrdenCompra = oFm.GetName("TipoOrdenCompra")             'Nuevo XML Cotizaciones
        Dim oFechaIngreso = oFm.GetName("FechaIngreso")
        Dim oNeto = oFm.GetName("Neto")
        Dim oIva = oFm.GetName("Iva")
        Dim oTotal = oFm.GetName("Total")
        Dim oCondicionPago = oFm.GetName("CondicionPago")
        Dim oPlazo = oFm.GetName("Plazo")
        Dim oSucursal = oFm.GetName("Sucursal")
        Dim oIdSucursalCliente = oFm.GetName("IdSucursalCliente")
        Dim oNombreSucursal = oFm.GetName("NombreSucursal")
        Dim oDireccionSucursal = oFm.GetName("DireccionSucursal")
        Dim oCiudad = oFm.GetName("Ciudad")
        Dim oComuna = oFm.GetName("Comuna")
        Dim oProveedor = oFm.GetName("Proveedor")
        Dim oRutProveedor = oFm.GetName("RutProveedor")
        Dim oNombreFantasia = oFm.GetName("NombreFantasia")
        Dim oRazonSocial = oFm.GetName("RazonSocial")
        Dim oDetalle = oFm.GetName("Detalle")
        Dim oProducto = oFm.GetName("Producto")
        Dim oCodigoProducto = oFm.GetName("CodigoProducto")
        Dim oCantidadProducto = oFm.GetName("CantidadProducto")
        Dim oTotalProducto = oFm.GetName("TotalProducto")
        Dim oDescripcionProducto = oFm.GetName("DescripcionProducto")
        Dim oUnidadProducto = oFm.GetName("UnidadProducto")
        Dim oMedidaProducto = oFm.GetName("MedidaProducto")
        Dim oPrecioListaProducto = oFm.GetName("PrecioListaProducto")
        Dim oDescuentoNormal1 = oFm.GetName("DescuentoNormal1")
        Dim oDescuentoNormal2 = oFm.GetName("DescuentoNormal2")
        Dim oDescuentoNormal3 = oFm.GetName("DescuentoNormal3")
        Dim oDescuentoOferta1 = oFm.GetName("DescuentoOferta1")
        Dim oDescuentoOferta2 = oFm.GetName("DescuentoOferta2")
        Dim oPrecioFinalProducto = oFm.GetName("PrecioFinalProducto")
        Dim sucursal As clsSucursal
        Dim proveedor As clsProveedor
        Dim producto As clsProducto

        Dim orden As New clsOrdenDeCompra

        orden.NOrden = XmlOrden.Elements(oNroOrdenCompra).Value
        orden.NumeroPreventa = XmlOrden.Elements(oNumeroPreventa).Value               'Nuevo XML Cotizaciones
        orden.NumeroImportacion = XmlOrden.Elements(oNumeroImportacion).Value         'Nuevo XML Cotizaciones
        orden.TipoOrden = XmlOrden.Elements(oTipoOrdenCompra).Value                   'Nuevo XML Cotizaciones
        orden.FechaIngreso = XmlOrden.Elements(oFechaIngreso).Value
        orden.Neto = XmlOrden.Elements(oNeto).Value
        orden.Iva = XmlOrden.Elements(oIva).Value
        orden.Total = XmlOrden.Elements(oTotal).Value
        orden.Plazo = XmlOrden.Elements(oCondicionPago).Elements(oPlazo).Value
        sucursal = orden.Sucursal
        sucursal.IdSucursalCliente = XmlOrden.Elements(oSucursal).Elements(oIdSucursalCliente).Value
        sucursal.NombreSucursal = XmlOrden.Elements(oSucursal).Elements(oNombreSucursal).Value
        sucursal.DireccionSucursal = XmlOrden.Elements(oSucursal).Elements(oDireccionSucursal).Value
        sucursal.Ciudad = XmlOrden.Elements(oSucursal).Elements(oCiudad).Value
        sucursal.Comuna = XmlOrden.Elements(oSucursal).Elements(oComuna).Value

        ' The XML's IdSucursalCliente is matched against the branch table's URBANIZ column. The
        ' trimmed KOSU and NOKOSU then read from tSucursales become the order's branch code and
        ' name.
        tSucursales.Buscar(sucursal.IdSucursalCliente, "URBANIZ")
        sucursal.Codigo = tSucursales.KOSU.Trim
        sucursal.Nombre = tSucursales.NOKOSU.Trim
        sucursal.Bodega = ""
        ' The warehouse depends on how many TABBO rows share the branch. One is used directly, two
        ' are resolved through the Bodegas setting or the dialog, and zero or more than two leave
        ' Bodega as "".
        Dim rows() As DataRow = tBodegas.Datos.Select("KOSU = '" & sucursal.Codigo.Replace("'", "''") & "'")
        If rows.Count = 1 Then
            sucursal.Bodega = rows(0).Item("KOBO")
        ElseIf rows.Count = 2 Then
            ' The Bodegas setting is a comma-separated list of branch:warehouse pairs. With
            ' "01:B1,02:B3", branch 02 gets B3, and the first pair for a branch wins.
            Dim linea As String = My.Settings.Bodegas
            If linea.Trim <> "" Then
                Dim p() As String = linea.Split(",")
                Dim a() As String
                For Each s In p
                    a = s.Split(":")
                    If a(0) = sucursal.Codigo Then
                        sucursal.Bodega = a(1)
                        Exit For
                    End If
                Next
            End If
            ' With no stored pair, the user is asked, and the answer (frm.Tag) is this order's
            ' warehouse and is appended to the setting and saved, so the dialog does not appear
            ' again for that branch.
            If sucursal.Bodega = "" Then
                If rows.Count > 0 Then
                    Dim frm As New FrmSeleccionBodega
                    frm.Label1.Text = "Sucursal: " & sucursal.Codigo & " - " & sucursal.Nombre
                    For i = 0 To rows.Count - 1
                        frm.ListBox1.Items.Add(rows(i).Item("NOKOBO").ToString.Trim)
                    Next
                    If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        If linea.Trim = "" Then
                            linea += sucursal.Codigo + ":" + frm.Tag
                        Else
                            linea += "," + sucursal.Codigo + ":" + frm.Tag
                        End If
                        My.Settings.Bodegas = linea
                        My.Settings.Save()
                        sucursal.Bodega = frm.Tag
                    End If
                End If
            End If
        End If

        sucursal = Nothing
        proveedor = orden.Proveedor
        proveedor.RutProveedor = XmlOrden.Elements(oProveedor).Elements(oRutProveedor).Value
        ' The supplier code is the RUT's part before the hyphen, converted with CLng and passed to
        ' Ceros_Izquierda with width 8. CLng drops leading zeros, so "07654321-K" and "7654321-K"
        ' give the same code. A RUT with no hyphen uses the whole text, and a non-numeric prefix
        ' makes CLng raise.
        proveedor.Codigo = Ceros_Izquierda(CLng(orden.Proveedor.RutProveedor.Split("-")(0)).ToString, 8)
        proveedor.NombreFantasia = XmlOrden.Elements(oProveedor).Elements(oNombreFantasia).Value
        proveedor.RazonSocial = XmlOrden.Elements(oProveedor).Elements(oRazonSocial).Value

        proveedor = Nothing
        Dim detalles As List(Of XElement) = XmlOrden.Elements(oDetalle).ToList
        ' Products are gathered from the Producto children of every Detalle element, in document
        ' order.
        Dim productos As List(Of XElement) = detalles.Elements(oProducto).ToList

        For Each nodo As System.Xml.Linq.XElement In productos
            producto = New clsProducto
            With producto
                .CodigoProducto = nodo.Elements(oCodigoProducto).Value
                .Cantidad = nodo.Elements(oCantidadProducto).Value
                ' The mapping row is found by the XML product code together with the supplier
                ' code. With none, CodigoRandom stays "" and no conversion is made; Procesar later
                ' reports such a product as Revisar.
                Dim oProdRandom() As DataRow = oCodigosAlt.Datos.Select("KOPRAL = '" + .CodigoProducto.Replace("'", "''") + "' AND KOEN = '" + orden.Proveedor.Codigo.Replace("'", "''") + "'")
                If oProdRandom.Count = 0 Then
                    .CodigoRandom = ""
                Else
                    .CodigoRandom = oProdRandom(0).Item("KOPR")
                    ' The description is taken only when Buscar reports a match; the unit fields
                    ' below are read from tProductos in either case.
                    If tProductos.Buscar(.CodigoRandom) > 0 Then
                        .DescripcionRandom = tProductos.NOKOPR.Trim
                    End If
                    ' With two different units, NMARCA says which unit the XML quantity is in. For
                    ' "", "1", "3", "6" and "7" it is UD01PR, and the second quantity divides by
                    ' RLUD: 24 with RLUD 12 gives 2. For "2", "4" and "8" it is UD02PR, and the
                    ' first quantity multiplies: 3 × 12 = 36. In each case the unit price is
                    ' TotalProducto divided by the first quantity, e.g. 7200 / 36 = 200. Other
                    ' NMARCA values leave units and quantities unset.
                    If tProductos.UD01PR.Trim <> tProductos.UD02PR.Trim Then
                        .RLUD = tProductos.RLUD
                        Select Case tProductos.NMARCA.Trim
                            Case "", "1"
                                .UnidadRandom = tProductos.UD01PR
                                .CantidadRandom = nodo.Elements(oCantidadProducto).Value
                                .PrecioUnitario = nodo.Elements(oTotalProducto).Value / .CantidadRandom
                                .UnidadRandom2 = tProductos.UD02PR
                                .CantidadRandom2 = .CantidadRandom / .RLUD
                            Case "3", "6", "7"
                                .UnidadRandom = tProductos.UD01PR
                                .CantidadRandom = nodo.Elements(oCantidadProducto).Value
                                .PrecioUnitario = nodo.Elements(oTotalProducto).Value / .CantidadRandom
                                .UnidadRandom2 = tProductos.UD02PR
                                .CantidadRandom2 = .CantidadRandom / tProductos.RLUD
                            Case "2", "4", "8"
                                .UnidadRandom = tProductos.UD01PR
                                .CantidadRandom2 = nodo.Elements(oCantidadProducto).Value
                                .UnidadRandom2 = tProductos.UD02PR
                                .CantidadRandom = .CantidadRandom2 * tProductos.RLUD
                                .PrecioUnitario = nodo.Elements(oTotalProducto).Value / .CantidadRandom
                        End Select
                    Else
                        ' With the same unit, RLUD is fixed at 1. For "2", "4" and "8" the
                        ' quantity is still multiplied by the table's RLUD and rounded, and both
                        ' quantities stay equal.
                        .RLUD = 1D
                        Select Case tProductos.NMARCA.Trim
                            Case "", "1", "3", "5", "6", "7"
                                .UnidadRandom = tProductos.UD01PR
                                .CantidadRandom = nodo.Elements(oCantidadProducto).Value
                                .PrecioUnitario = nodo.Elements(oTotalProducto).Value / .CantidadRandom
                                .UnidadRandom2 = tProductos.UD02PR
                                .CantidadRandom2 = .CantidadRandom
                            Case "2", "4", "8"
                                .UnidadRandom = tProductos.UD02PR
                                ' Math.Round uses banker's rounding by default, so a product of
                                ' 2.5 becomes 2 rather than 3.
                                .CantidadRandom = Math.Round(nodo.Elements(oCantidadProducto).Value * tProductos.RLUD, 0)
                                .PrecioUnitario = nodo.Elements(oTotalProducto).Value / .CantidadRandom
                                .UnidadRandom2 = tProductos.UD02PR
                                .CantidadRandom2 = .CantidadRandom
                        End Select

                    End If
                    ' A mapping with CONMULTI set overrides the unit and the first quantity:
                    ' UNIMULTI 1 uses UD01PR and 2 uses UD02PR. The XML quantity is multiplied by
                    ' MULTIPLO and rounded (4 × 6 = 24), and the price is recomputed from the new
                    ' quantity. The second quantity follows only when RLUD is 1; otherwise it
                    ' keeps the value set above.
                    If CBool(oProdRandom(0).Item("CONMULTI")) Then
                        Dim UniMulti = oProdRandom(0).Item("UNIMULTI")
                        If UniMulti = 1 Then
                            .UnidadRandom = tProductos.UD01PR
                            .CantidadRandom = Math.Round(nodo.Elements(oCantidadProducto).Value * oProdRandom(0).Item("MULTIPLO"), 0)
                            .PrecioUnitario = nodo.Elements(oTotalProducto).Value / .CantidadRandom
                            If .RLUD = 1D Then
                                .CantidadRandom2 = .CantidadRandom
                            End If
                        ElseIf UniMulti = 2 Then
                            .UnidadRandom = tProductos.UD02PR
                            .CantidadRandom = Math.Round(nodo.Elements(oCantidadProducto).Value * oProdRandom(0).Item("MULTIPLO"), 0)
                            .PrecioUnitario = nodo.Elements(oTotalProducto).Value / .CantidadRandom
                            If .RLUD = 1D Then
                                .CantidadRandom2 = .CantidadRandom
                            End If
                        End If
                    End If
                End If
                ' These descriptive and price fields are copied as given, whether or not the
                ' product was mapped.
                .DescripcionProducto = nodo.Elements(oDescripcionProducto).Value
                .Unidad = nodo.Elements(oUnidadProducto).Value
                .MedidaProducto = nodo.Elements(oMedidaProducto).Value
                .PrecioListaProducto = nodo.Elements(oPrecioListaProducto).Value
                .DescuentoNormal1 = nodo.Elements(oDescuentoNormal1).Value
                .DescuentoNormal2 = nodo.Elements(oDescuentoNormal2).Value
                .DescuentoNormal3 = nodo.Elements(oDescuentoNormal3).Value
                .DescuentoOferta1 = nodo.Elements(oDescuentoOferta1).Value
                .DescuentoOferta2 = nodo.Elements(oDescuentoOferta2).Value
                .PrecioFinalProducto = nodo.Elements(oPrecioFinalProducto).Value
                .TotalProducto = nodo.Elements(oTotalProducto).Value
            End With
            orden.Productos.Add(producto)
        Next

        Return orden
    End Function

    ''' <summary>
    ''' The supplier and branch filters are independent: each rebuilds the whole list from Ordenes
    ''' and ignores the other combo. Statuses come from each order's Estado, which Procesar sets
    ''' for the orders it writes; its other row statuses are not carried over. Any unrecognised
    ''' Estado is reset to Pendiente.
    ''' </summary>
    Private Sub CmbProveedores_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbProveedores.SelectedIndexChanged
        If CmbProveedores.SelectedIndex = 0 Then
            ListView1.Items.Clear()
            For Each oFactura As clsOrdenDeCompra In Ordenes
                Dim lvItem As New ListViewItem

                lvItem.UseItemStyleForSubItems = False

                ' Rows are built fresh and unchecked, in the order the orders were added to
                ' Ordenes.
                lvItem.Text = Ceros_Izquierda(oFactura.NOrden, 10)
                lvItem.SubItems.Add(Format(oFactura.FechaIngreso, "dd-MM-yyyy"))
                lvItem.SubItems.Add(oFactura.Proveedor.NombreFantasia)
                lvItem.SubItems.Add(oFactura.Sucursal.Nombre)
                lvItem.SubItems.Add(FormatNumber(oFactura.Total, 0))
                If oFactura.Estado = "Cargado" Then
                    lvItem.SubItems.Add("Cargado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightCoral
                ElseIf oFactura.Estado = "Procesado" Then
                    lvItem.SubItems.Add("Procesado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightYellow
                ElseIf oFactura.Estado = "Proveedor" Then
                    lvItem.SubItems.Add("Proveedor")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.Orange
                ElseIf oFactura.Estado = "Anulado" Then
                    lvItem.SubItems.Add("Anulado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.Violet
                Else
                    oFactura.Estado = "Pendiente"
                    lvItem.SubItems.Add("Pendiente")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightGreen
                End If
                ListView1.Items.Add(lvItem)
            Next
        Else
            ListView1.Items.Clear()
            For Each oFactura As clsOrdenDeCompra In Ordenes
                If oFactura.Proveedor.NombreFantasia.Trim = CmbProveedores.Text.Trim Then
                    Dim lvItem As New ListViewItem
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.Text = Ceros_Izquierda(oFactura.NOrden, 10)
                    lvItem.SubItems.Add(Format(oFactura.FechaIngreso, "dd-MM-yyyy"))
                    lvItem.SubItems.Add(oFactura.Proveedor.NombreFantasia)
                    lvItem.SubItems.Add(oFactura.Sucursal.Nombre)
                    lvItem.SubItems.Add(FormatNumber(oFactura.Total, 0))
                    If oFactura.Estado = "Cargado" Then
                        lvItem.SubItems.Add("Cargado")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.LightCoral
                    ElseIf oFactura.Estado = "Procesado" Then
                        lvItem.SubItems.Add("Procesado")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.LightYellow
                    ElseIf oFactura.Estado = "Proveedor" Then
                        lvItem.SubItems.Add("Proveedor")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.Orange
                    ElseIf oFactura.Estado = "Anulado" Then
                        lvItem.SubItems.Add("Anulado")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.Violet
                    Else
                        oFactura.Estado = "Pendiente"
                        lvItem.SubItems.Add("Pendiente")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.LightGreen
                    End If
                    ListView1.Items.Add(lvItem)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same rebuild as the supplier filter, but it matches Sucursal.Nombre exactly against the
    ''' combo text, without trimming. Both sides come from trimmed NOKOSU values, so they line up.
    ''' </summary>
    Private Sub CmbSucursales_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSucursales.SelectedIndexChanged
        If CmbSucursales.SelectedIndex = 0 Then
            ListView1.Items.Clear()
            For Each oFactura As clsOrdenDeCompra In Ordenes
                'Poner oFactura en el listview.-
                Dim lvItem As New ListViewItem

                lvItem.UseItemStyleForSubItems = False

                lvItem.Text = Ceros_Izquierda(oFactura.NOrden, 10)
                lvItem.SubItems.Add(Format(oFactura.FechaIngreso, "dd-MM-yyyy"))
                lvItem.SubItems.Add(oFactura.Proveedor.NombreFantasia)
                lvItem.SubItems.Add(oFactura.Sucursal.Nombre)
                lvItem.SubItems.Add(FormatNumber(oFactura.Total, 0))
                If oFactura.Estado = "Cargado" Then
                    lvItem.SubItems.Add("Cargado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightCoral
                ElseIf oFactura.Estado = "Procesado" Then
                    lvItem.SubItems.Add("Procesado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightYellow
                ElseIf oFactura.Estado = "Proveedor" Then
                    lvItem.SubItems.Add("Proveedor")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.Orange
                ElseIf oFactura.Estado = "Anulado" Then
                    lvItem.SubItems.Add("Anulado")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.Violet
                Else
                    oFactura.Estado = "Pendiente"
                    lvItem.SubItems.Add("Pendiente")
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.SubItems(5).BackColor = Color.LightGreen
                End If
                ListView1.Items.Add(lvItem)
            Next
        Else
            ListView1.Items.Clear()
            For Each oFactura As clsOrdenDeCompra In Ordenes
                If oFactura.Sucursal.Nombre = CmbSucursales.Text Then
                    'Poner oFactura en el listview.-
                    Dim lvItem As New ListViewItem
                    lvItem.UseItemStyleForSubItems = False
                    lvItem.Text = Ceros_Izquierda(oFactura.NOrden, 10)
                    lvItem.SubItems.Add(Format(oFactura.FechaIngreso, "dd-MM-yyyy"))
                    lvItem.SubItems.Add(oFactura.Proveedor.NombreFantasia)
                    lvItem.SubItems.Add(oFactura.Sucursal.Nombre)
                    lvItem.SubItems.Add(FormatNumber(oFactura.Total, 0))
                    If oFactura.Estado = "Cargado" Then
                        lvItem.SubItems.Add("Cargado")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.LightCoral
                    ElseIf oFactura.Estado = "Procesado" Then
                        lvItem.SubItems.Add("Procesado")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.LightYellow
                    ElseIf oFactura.Estado = "Proveedor" Then
                        lvItem.SubItems.Add("Proveedor")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.Orange
                    ElseIf oFactura.Estado = "Anulado" Then
                        lvItem.SubItems.Add("Anulado")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.Violet
                    Else
                        oFactura.Estado = "Pendiente"
                        lvItem.SubItems.Add("Pendiente")
                        lvItem.UseItemStyleForSubItems = False
                        lvItem.SubItems(5).BackColor = Color.LightGreen
                    End If
                    ListView1.Items.Add(lvItem)
                End If
            Next
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub

    ''' <summary>
    ''' Voids the selected order in three places: its Estado in Ordenes, the row's status cell, and
    ''' the Estado column in MAEEOC. CargarOrdenes reads that column back as Anulado on the next
    ''' load. The WHERE clause uses CLng of the row text, so leading zeros are dropped, and a
    ''' non-numeric text raises before the update.
    ''' </summary>
    Private Sub MarcarComoAnuladaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarcarComoAnuladaToolStripMenuItem.Click
        Dim oFactura As clsOrdenDeCompra
        oFactura = Ordenes(RemueveCerosIzquierda(ListView1.SelectedItems(0).Text))
        oFactura.Estado = "Anulado"
        ListView1.SelectedItems(0).SubItems(5).Text = "Anulado"
        ListView1.SelectedItems(0).UseItemStyleForSubItems = False
        ListView1.SelectedItems(0).SubItems(5).BackColor = Color.Violet

        Dim oTmaeeoc As New clsTablaMAEEOC
        oTmaeeoc.ConnectionString = sConexion
        With oTmaeeoc
            .EjecutaQry("UPDATE MAEEOC SET Estado = 'A' WHERE NroOrdenCompra = " & CLng(ListView1.SelectedItems(0).Text).ToString)
        End With
    End Sub

    ''' <summary>
    ''' Reverses the void: Estado becomes Pendiente in memory and is cleared in MAEEOC. The next
    ''' load then derives the status again from MAEEDO, KASIEDO and the supplier check.
    ''' </summary>
    Private Sub DesmarcarComoAnuladaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesmarcarComoAnuladaToolStripMenuItem.Click
        Dim oFactura As clsOrdenDeCompra
        oFactura = Ordenes(RemueveCerosIzquierda(ListView1.SelectedItems(0).Text))
        oFactura.Estado = "Pendiente"
        ListView1.SelectedItems(0).SubItems(5).Text = "Pendiente"
        ListView1.SelectedItems(0).UseItemStyleForSubItems = False
        ListView1.SelectedItems(0).SubItems(5).BackColor = Color.LightGreen
        Dim oTmaeeoc As New clsTablaMAEEOC
        oTmaeeoc.ConnectionString = sConexion
        With oTmaeeoc
            .EjecutaQry("UPDATE MAEEOC SET Estado = '' WHERE NroOrdenCompra = " & CLng(ListView1.SelectedItems(0).Text).ToString)
        End With

    End Sub

End Class
