''' <summary>
''' Shows the purchase lines for one product within one month and opens a read-only view of an order
''' when a row is double-clicked. The caller sets ItemSeleccionado, whose Text is the product code,
''' and Periodo, then calls LlenaListaCompras. If either is missing, the list stays empty. The two
''' checkboxes hide invoices and delivery notes after the query has run. Their state is saved to the
''' settings file through oIni, read back on Load, and each change refills the list. A double-click
''' loads the document by the number in the row's first column, looks up the supplier name in MAEEN
''' and the branch name in TABSU, then fills frmOrdenCompra and shows it modally.
''' </summary>
Public Class frmCompras

    ''' <summary>
    ''' The product row chosen by the caller. Only its Text is read, as the KOPRCT filter.
    ''' </summary>
    Private lcl_ItemSeleccionado As ListViewItem
    Private lcl_Periodo As String
    Dim oIni As New cIniArray
    Dim Ordenes As New Collection

    Public Property ItemSeleccionado() As ListViewItem
        Get
            Return lcl_ItemSeleccionado
        End Get
        Set(ByVal Item As ListViewItem)
            lcl_ItemSeleccionado = Item
        End Set
    End Property
    Public Property Periodo() As String
        Get
            Return lcl_Periodo
        End Get
        Set(ByVal Periodo As String)
            lcl_Periodo = Periodo
        End Set
    End Property

    Public Sub LlenaListaCompras()
        Dim Item As ListViewItem
        Dim FechaIni As Date
        Dim FechaFin As Date
        Dim Dias As Integer

        ' The list is cleared before the guard checks, so leaving early without a product or
        ' period still leaves the list empty.
        ListView1.Items.Clear()

        If IsNothing(lcl_ItemSeleccionado) Then
            Exit Sub
        End If

        If Trim(lcl_Periodo) = "" Then
            Exit Sub
        End If

        Dim MAEDDO As New clsTablaMAEDDO

        ' Periodo must be MM-yyyy text, as the main list's month columns show it. Otherwise this
        ' assignment throws.
        FechaIni = Date.ParseExact("01-" & lcl_Periodo, "dd-MM-yyyy", Globalization.CultureInfo.InvariantCulture)
        Dias = UltDiaMes(FechaIni.Month, FechaIni.Year)
        ' The end date is the last day of the same month. For a 30-day month, Dias is 30.
        FechaFin = New Date(FechaIni.Year, FechaIni.Month, Dias)

        MAEDDO.Parametros.Add(New SqlClient.SqlParameter With {.ParameterName = "FechaInicial", .DbType = DbType.Date, .Value = FechaIni})
        MAEDDO.Parametros.Add(New SqlClient.SqlParameter With {.ParameterName = "FechaFinal", .DbType = DbType.Date, .Value = FechaFin})
        MAEDDO.Parametros.Add(New SqlClient.SqlParameter With {.ParameterName = "Producto", .DbType = DbType.String, .Value = lcl_ItemSeleccionado.Text})


        ' Orders, invoices and delivery notes are always fetched together, and both date bounds
        ' are inclusive. Which types appear is decided in the loop below.
        MAEDDO.EjecutaQry("SELECT IDMAEDDO, NUDO, TIDO, KOPRCT, NOKOPR, SULIDO, FEEMLI, CAPRCO1, VANELI, VABRLI, KOFULIDO FROM MAEDDO WHERE MAEDDO.TIDO IN('OCC','FCC','GRC') AND MAEDDO.FEEMLI >= @FechaInicial AND MAEDDO.FEEMLI <= @FechaFinal AND MAEDDO.KOPRCT = @Producto")

        MAEDDO.MoveFirst()

        Do While Not MAEDDO.EOF
            ' Each skip branch must call MoveNext before Continue Do, or the loop would keep
            ' reading the same row. Orders (OCC) always pass both filters.
            If CHBMostrarFacturas.Checked = False And MAEDDO.TIDO = "FCC" Then
                MAEDDO.MoveNext()
                Continue Do
            End If

            If CHBMostrarGuias.Checked = False And MAEDDO.TIDO = "GRC" Then
                MAEDDO.MoveNext()
                Continue Do
            End If

            Item = New ListViewItem

            Item.Text = MAEDDO.NUDO
            Item.SubItems.Add(MAEDDO.TIDO)
            Item.SubItems.Add(MAEDDO.SULIDO)
            Item.SubItems.Add(MAEDDO.CAPRCO1)
            ' The unit price is derived as net value over quantity, for example VANELI 1500 and
            ' CAPRCO1 4 give 375.00. The columns run: number, type, branch, quantity, unit price,
            ' net value, date, KOFULIDO.
            Item.SubItems.Add(FormatNumber(MAEDDO.VANELI / MAEDDO.CAPRCO1, 2, TriState.True))
            Item.SubItems.Add(FormatNumber(MAEDDO.VANELI, 2, TriState.True))
            Item.SubItems.Add(MAEDDO.FEEMLI)
            Item.SubItems.Add(MAEDDO.KOFULIDO)
            ListView1.Items.Add(Item)

            MAEDDO.MoveNext()
        Loop
    End Sub

    Private Sub CHBMostrarGuias_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHBMostrarGuias.CheckedChanged
        ' Stores "1" or "0" so that frmCompras_Load can restore the box on the next run.
        oIni.IniWrite(sArcConf, "ListaCompras", "MuestraGuias", IIf(CHBMostrarGuias.Checked = True, "1", "0"))
        LlenaListaCompras()
    End Sub

    Private Sub CHBMostrarFacturas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHBMostrarFacturas.CheckedChanged
        oIni.IniWrite(sArcConf, "ListaCompras", "MuestraFacturas", IIf(CHBMostrarFacturas.Checked = True, "1", "0"))
        LlenaListaCompras()
    End Sub

    Private Sub frmCompras_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The stored text is converted to Boolean. When the loaded value changes a box's state,
        ' CheckedChanged fires, which writes the same value back and calls LlenaListaCompras.
        CHBMostrarFacturas.Checked = oIni.IniGet(sArcConf, "ListaCompras", "MuestraFacturas", "0")
        CHBMostrarGuias.Checked = oIni.IniGet(sArcConf, "ListaCompras", "MuestraGuias", "0")
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As System.EventArgs) Handles ListView1.DoubleClick
        Dim OC As _OrdenCompra
        Dim Datos As New clsTablaTABSU
        Dim tablaRuts As clsTablaMAEEN
        Dim Proveedores As Integer
        Dim Item As ListViewItem
        Dim frmOC As frmOrdenCompra
        Dim Linea As _DetalleOrdenCompra
        Dim Lin As Integer

        ' The branch table is reloaded on each double-click before Buscar runs against it below.
        Datos.ConnectionString = sConexion
        Datos.RecargaDatosTabla()

        ' The first selected row's Text is the document number (NUDO) placed there by
        ' LlenaListaCompras.
        Item = ListView1.SelectedItems(0)

        frmOC = New frmOrdenCompra

        Try
            OC = CargarDocumento(Item.Text)
        Catch ex As Exception
            MsgBox(ex.Message)
            ' The dialog was created before the load, so it is disposed here without being shown.
            frmOC.Dispose()
            Exit Sub
        End Try
        ' CargarDocumento only finds purchase orders (OCC); a delivery-note or invoice number
        ' comes back with no lines and opens nothing.
        If IsNothing(OC.Lineas) Then
            frmOC.Dispose()
            Exit Sub
        End If

        tablaRuts = New clsTablaMAEEN

        tablaRuts.Parametros.Add(New SqlClient.SqlParameter With {.ParameterName = "Proveedor", .DbType = DbType.String, .Value = OC.Proveedor})

        ' The value returned by EjecutaQry is treated as a row count. Zero means no non-'C' entity
        ' has that code, and the supplier name is left blank.
        Proveedores = tablaRuts.EjecutaQry("SELECT KOEN, NOKOEN FROM MAEEN WITH ( NOLOCK ) WHERE KOEN = @Proveedor AND TIEN NOT LIKE 'C'")

        tablaRuts.MoveFirst()

        ' Positions Datos on the branch whose KOSU equals OC.Sucursal, so that NOKOSU below reads
        ' that branch's name.
        Datos.Buscar(OC.Sucursal, "KOSU")

        With frmOC
            .txtNumero.Text = OC.Tipo & "-" & Item.Text
            .txtFecha.Text = FormatDateTime(OC.Fecha, DateFormat.ShortDate)
            .txtMonto.Text = FormatNumber(OC.Monto, 0, TriState.True)
            .txtSucursal.Text = Datos.NOKOSU.Trim
            .txtRut.Text = OC.Proveedor

            If Proveedores = 0 Then
                .txtProveedor.Text = ""
            Else
                .txtProveedor.Text = tablaRuts.NOKOEN.Trim
            End If

            ' Lin follows the index of the row just added, which matches only while the new form's
            ' grid starts with no rows.
            Lin = 0

            With .DataGridView1
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False

                ' Rows.Add passes code and description twice. The copies in columns 2 and 3 are
                ' hidden and the description column is widened.
                .Columns(2).Visible = False
                .Columns(3).Visible = False
                .Columns(1).Width = 300

                For Each Linea In OC.Lineas
                    ' The first line with an empty code ends the listing, and any lines after it
                    ' are not shown.
                    If Linea.Codigo = "" Then
                        Exit For
                    End If

                    .Rows.Add(Linea.Codigo, Linea.Descripcion, Linea.Codigo, Linea.Descripcion, Linea.Unidad, Linea.UnidadRandom, Linea.Cantidad, Linea.CantidadRandom, FormatNumber(Linea.PrecioUnitario, 2, TriState.True), FormatNumber(Linea.TotalLinea, 0, TriState.True))

                    ' The unit cells (4, 5) are centred, and the quantity and amount cells (6 to
                    ' 9) are right-aligned.
                    .Rows(Lin).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Rows(Lin).Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Rows(Lin).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Rows(Lin).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Rows(Lin).Cells(8).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Rows(Lin).Cells(9).Style.Alignment = DataGridViewContentAlignment.MiddleRight

                    Lin = Lin + 1
                Next
            End With

            ' Hidden so that the dialog opened from this list only displays the order.
            .btnAsignar.Visible = False
        End With

        frmOC.ShowDialog(Me)
        ' ShowDialog does not dispose a form, so the dialog is disposed once it closes.
        frmOC.Dispose()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
