''' <summary>
''' Shows a purchase order's products in DataGridView1 and lets the user link each supplier item
''' (cell 0, named CodIxlero) to an internal product through records in the TABCODAL table. A
''' right-click on a row stores its index in IndiceFila and opens a context menu, and the create,
''' edit and delete entries all act on that stored row, so the right-click must come first. Create
''' and edit open FrmCodigosAlternativos and write a TABCODAL record from its fields. They then
''' recompute the matching entry of _Orden.Productos and copy code, description, unit, quantity and
''' unit price into cells 2, 3, 5, 7 and 8. Editing the quantity in column 7 rewrites the stored
''' multiple and the unit price in place, and the button path AsociarCodigo links a row through a
''' separate dialog. Grid rows and _Orden.Productos entries are matched by the same index.
''' </summary>
Public Class frmOrdenCompra

    Private oTablaConversiones As New clsTablaTablaConversiones
    ''' <summary>
    ''' Cleared by AsociarCodigo before its dialog opens. After the dialog closes with anything but
    ''' Cancel, these three values are read back into cells 2, 3 and 5 of the current row.
    ''' </summary>
    Public CodigoBusqueda As String
    Public DescripcionBusqueda As String
    Public UnidadBusqueda As String
    ''' <summary>
    ''' Its Productos list is indexed with grid row indexes, so row n of DataGridView1 must
    ''' correspond to Productos(n). Its Proveedor code is the KOEN key for the TABCODAL writes made
    ''' from the context menu and from quantity edits.
    ''' </summary>
    Public _Orden As clsOrdenDeCompra

    ''' <summary>
    ''' Row index from the last RowEnter; it stays -1 until a data row is entered.
    ''' </summary>
    Private IndiceProducto As Integer = -1
    ''' <summary>
    ''' Row of the last right-click on a data row, -1 until then. The context-menu handlers read it
    ''' instead of the current selection, so they act on the right-clicked row.
    ''' </summary>
    Private IndiceFila As Integer = -1

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. a'b becomes a''b.
    ''' Every text value spliced into the queries here goes through it.
    ''' </summary>
    Private Function TextoSql(ByVal Valor As Object) As String
        Return Convert.ToString(Valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Sets only the header look: centered, bold text on light cyan.
    ''' </summary>
    Private Sub frmOrdenCompra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold)
        DataGridView1.ColumnHeadersDefaultCellStyle.BackColor = Color.LightCyan
    End Sub

    ''' <summary>
    ''' Shows a wait cursor and disables the button while AsociarCodigo runs, so repeated clicks
    ''' can't start it again meanwhile.
    ''' </summary>
    Private Sub btnCodigoAlt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCodigoAlt.Click
        Cursor = Cursors.WaitCursor
        btnCodigoAlt.Enabled = False
        AsociarCodigo()
        btnCodigoAlt.Enabled = True
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Links the row holding the current cell to an internal product. After a non-cancel dialog, it
    ''' fills cells 2, 3 and 5 from the search fields and inserts a TABCODAL row. That row's KOEN is
    ''' found by looking the supplier up by name.
    ''' </summary>
    Private Sub AsociarCodigo()

        ' The row is taken before the modal dialog opens, and all later cell writes go to that
        ' row.
        Dim Fila As Integer = DataGridView1.CurrentCell.RowIndex
        Dim IndiceColumna As Integer = DataGridView1.CurrentCell.ColumnIndex
        Dim oTablaProveedor As New clsTablaMAEEN
        CodigoBusqueda = ""
        DescripcionBusqueda = ""
        UnidadBusqueda = ""

        Dim _FrmAsociarCodigosAlt As New frmAsociarCodigosAlt
        Dim _Resultado As DialogResult = _FrmAsociarCodigosAlt.ShowDialog(Me)

        ' Cancel leaves both the row and TABCODAL untouched.
        If _Resultado = DialogResult.Cancel Then Exit Sub

        ' Looks the supplier up by the name typed in txtProveedor, excluding entries whose TIEN is
        ' C. MoveFirst positions on the first match so its KOEN can be read further down.
        oTablaProveedor.EjecutaQry("SELECT KOEN, NOKOEN FROM MAEEN WITH ( NOLOCK ) WHERE TIEN NOT LIKE 'C' AND NOKOEN = '" & TextoSql(txtProveedor.Text) & "'")
        oTablaProveedor.MoveFirst()

        DataGridView1.Rows.Item(Fila).Cells(2).Value = CodigoBusqueda
        DataGridView1.Rows.Item(Fila).Cells(3).Value = DescripcionBusqueda
        DataGridView1.Rows.Item(Fila).Cells(5).Value = UnidadBusqueda
        ' Copies cell 6 into cell 7, so the linked quantity starts equal to the order quantity.
        ' This is the one-to-one case of the quantity edit in CellValidating.
        DataGridView1.Rows.Item(Fila).Cells(7).Value = DataGridView1.Rows.Item(Fila).Cells(6).Value

        ' In the new link record, KOPRAL is the supplier code from cell 0 and NOKOPRAL is at most
        ' the first 50 characters of cell 1. KOPR is the internal code just placed in cell 2, and
        ' UNIMULTI is fixed at 2.
        Dim oTablaTABCODAL As New clsTablaTABCODAL
        oTablaTABCODAL.NuevoRegistro()
        oTablaTABCODAL.KOPRAL = DataGridView1.Rows.Item(Fila).Cells(0).Value
        oTablaTABCODAL.NOKOPRAL = Mid(DataGridView1.Rows.Item(Fila).Cells(1).Value, 1, 50)
        oTablaTABCODAL.KOPR = DataGridView1.Rows.Item(Fila).Cells(2).Value
        oTablaTABCODAL.KOEN = oTablaProveedor.KOEN
        oTablaTABCODAL.UNIMULTI = 2
        oTablaTABCODAL.Agregar()


    End Sub

    ''' <summary>
    ''' Acts only on a right-click on a data row, since header clicks give row index -1. It stores
    ''' the row in IndiceFila and shows MenuOrden at the pointer. The menu offers Create when cell 2
    ''' has no internal code, and Edit and Delete otherwise.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown


        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex >= 0 Then

            IndiceFila = e.RowIndex
            ' Lets pending window messages run before the menu entries are switched and shown.
            Application.DoEvents()

            ' In VB, comparing with "" also treats a cell holding Nothing as empty, so rows with
            ' no value get the Create entry too.
            If DataGridView1.Rows(e.RowIndex).Cells(2).Value = "" Then

                CrearCodigoAlternativoToolStripMenuItem.Visible = True
                EditarCodigoAlternativoToolStripMenuItem.Visible = False
                EliminarCodigoAlternativoToolStripMenuItem.Visible = False

            Else

                CrearCodigoAlternativoToolStripMenuItem.Visible = False
                EditarCodigoAlternativoToolStripMenuItem.Visible = True
                EliminarCodigoAlternativoToolStripMenuItem.Visible = True

            End If


            MenuOrden.Show(MousePosition.X, MousePosition.Y)

        End If

    End Sub

    ''' <summary>
    ''' Creates a new TABCODAL link for the right-clicked row. The dialog is prefilled with the
    ''' supplier's code and name and with the row's supplier code and description. The multiple,
    ''' unit, purchase boxes and buttons are locked, so the saved values come from whatever those
    ''' locked boxes hold.
    ''' </summary>
    Private Sub CrearCodigoAlternativoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrearCodigoAlternativoToolStripMenuItem.Click
        Dim Alternativo As New FrmCodigosAlternativos

        ' Guards only against having no selection at all; the row actually used is IndiceFila, not
        ' the selected cell.
        If DataGridView1.SelectedCells.Count = 0 Then
            MsgBox("Primero debe seleccionar un item", MsgBoxStyle.Exclamation, "Códigos alternativos")
            Exit Sub
        End If


        Alternativo.TxtCodigoAlt.Text = DataGridView1.Rows(IndiceFila).Cells("CodIxlero").Value
        Alternativo.TxtCodigoEnt.Text = _Orden.Proveedor.Codigo
        Alternativo.TxtRazon.Text = _Orden.Proveedor.RazonSocial

        Alternativo.TxtDescripcionProv.Text = DataGridView1.Rows(IndiceFila).Cells("Column2").Value
        'Bloqueo los otros campos

        Alternativo.GroupBox2.Enabled = False
        Alternativo.CmbUnidad.Enabled = False
        Alternativo.TxtMultiplo.Enabled = False
        Alternativo.TxtTexto.Enabled = False
        Alternativo.GroupBox4.Enabled = False
        Alternativo.GroupBox5.Enabled = False
        Alternativo.BtnAgregar.Visible = False
        Alternativo.BtnEditar.Visible = False
        Alternativo.BtnEliminar.Visible = False

        Alternativo.TxtMinimoCompra.Enabled = False
        Alternativo.TxtMultiploCompra.Enabled = False
        Alternativo.CmbUnidad.Enabled = False
        Alternativo.CmbReglas.Enabled = False
        Alternativo.CmbTratamientos.Enabled = False


        ' Nothing is written to TABCODAL or the grid unless the dialog returns OK.
        If Alternativo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            With New clsTablaTABCODAL
                .ConnectionString = sConexion
                .KOEN = _Orden.Proveedor.Codigo

                .AUX01 = Alternativo.TxtAuxiliar1.Text
                .AUX02 = Alternativo.TxtAuxiliar2.Text
                .AUX03 = Alternativo.TxtAuxiliar3.Text
                .AUX04 = Alternativo.TxtAuxiliar4.Text
                .AUX05 = Alternativo.TxtAuxiliar5.Text
                ' Non-numeric text falls back to 0 on this path, while the edit path falls back to
                ' 1.
                .CANTMINCOM = IIf(IsNumeric(Alternativo.TxtMinimoCompra.Text), Alternativo.TxtMinimoCompra.Text, 0)
                If Alternativo.CBUsarMultiplo.Checked Then .CONMULTI = True Else .CONMULTI = False
                .KOPR = Alternativo.TxtProducto.Text
                .KOPRAL = Alternativo.TxtCodigoAlt.Text
                .KOPRAL2 = Alternativo.TxtAlternativo2.Text
                .KOPRAL3 = Alternativo.TxtAlternativo3.Text
                .KOPRAL4 = Alternativo.TxtAlternativo4.Text
                .KOPRAL5 = Alternativo.TxtAlternativo5.Text
                .MULTDECOM = IIf(IsNumeric(Alternativo.TxtMultiploCompra.Text), Alternativo.TxtMultiploCompra.Text, 0)
                .MULTIPLO = IIf(IsNumeric(Alternativo.TxtMultiplo.Text), Alternativo.TxtMultiplo.Text, 0)
                .NMARCA = ""
                .TXTMULTI = Alternativo.TxtTexto.Text
                ' Combo index 0 is stored as 1, and no selection (-1) stores 0.
                .UNIMULTI = Alternativo.CmbUnidad.SelectedIndex + 1
                .NOKOPRAL = Strings.Left(Alternativo.TxtDescripcionProv.Text, 50)
                ' Agregar adds a new record; the edit path saves the same fields with Guardar
                ' instead.
                .Agregar()

                Dim Producto = _Orden.Productos(IndiceFila)

                Producto.CodigoRandom = .KOPR
                Producto.DescripcionRandom = Alternativo.TxtDescripcion.Text
                Producto.UnidadRandom = Alternativo.CmbUnidad.Text

                ' With the multiple box checked, the product quantity is scaled, e.g. Cantidad 4
                ' with multiple 12 gives CantidadRandom 48. Unchecked, it stays equal to Cantidad.
                If Alternativo.CBUsarMultiplo.Checked Then
                    Producto.CantidadRandom = Producto.Cantidad * IIf(IsNumeric(Alternativo.TxtMultiplo.Text), Alternativo.TxtMultiplo.Text, 0)
                Else
                    Producto.CantidadRandom = Producto.Cantidad
                End If

                ' The order line total is spread over the new quantity, e.g. TotalProducto 960
                ' over 48 gives a unit price of 20.
                Producto.PrecioUnitario = Producto.TotalProducto / Producto.CantidadRandom

                ' Copies the recomputed line into the grid. In FormatNumber, TriState.True keeps a
                ' leading zero for values below 1, e.g. 0.50 rather than .50.
                DataGridView1.Rows(IndiceFila).Cells(2).Value = Producto.CodigoRandom
                DataGridView1.Rows(IndiceFila).Cells(3).Value = Producto.DescripcionRandom
                DataGridView1.Rows(IndiceFila).Cells(5).Value = Producto.UnidadRandom
                DataGridView1.Rows(IndiceFila).Cells(7).Value = Producto.CantidadRandom
                DataGridView1.Rows(IndiceFila).Cells(8).Value = FormatNumber(Producto.PrecioUnitario, 2, TriState.True)


                Producto = Nothing


            End With


        End If
    End Sub


    ''' <summary>
    ''' Records the entered row in IndiceProducto, ignoring negative indexes.
    ''' </summary>
    Private Sub DataGridView1_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If e.RowIndex < 0 Then Exit Sub
        IndiceProducto = e.RowIndex

    End Sub

    ''' <summary>
    ''' Reacts only to column 7 when its formatted text actually changed, and does nothing while
    ''' Interno is set. Non-numeric input cancels validation and keeps the editor open. Otherwise
    ''' TABCODAL's MULTIPLO becomes the new quantity divided by cell 6, and cell 8 becomes cell 9
    ''' divided by the new quantity. E.g. cell 6 = 10, entry 25 and cell 9 = 500 give MULTIPLO 2.5
    ''' and price 20.00.
    ''' </summary>
    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        If Interno Then Exit Sub
        Dim oTablaTABCODAL As New clsTablaTABCODAL
        oTablaTABCODAL.ConnectionString = sConexion
        If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue <> DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue AndAlso e.ColumnIndex = 7 Then

            If Not IsNumeric(DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue) Then
                e.Cancel = True
                Exit Sub
            End If

            ' This compares formatted texts: an entry equal to cell 6 clears CONMULTI (MULTIPLO
            ' works out to 1), and any other entry sets it to 1. In both UPDATEs, the invariant
            ' culture keeps a period as the decimal separator in the SQL text whatever the UI
            ' culture.
            If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue = DataGridView1.Rows(e.RowIndex).Cells(6).FormattedValue Then
                'Actualizo la base con multiplo 1
                oTablaTABCODAL.EjecutaQry("UPDATE TABCODAL SET CONMULTI=0,UNIMULTI=1,MULTIPLO=" & Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue / DataGridView1.Rows(e.RowIndex).Cells(6).Value, System.Globalization.CultureInfo.InvariantCulture) & " WHERE KOPRAL = '" & TextoSql(DataGridView1.Rows(e.RowIndex).Cells("CodIxlero").Value) & "' AND KOPR = '" & TextoSql(DataGridView1.Rows(e.RowIndex).Cells("CodRandom").Value) & "' AND KOEN = '" & TextoSql(_Orden.Proveedor.Codigo) & "'")
                ' Price and CantidadRandom are taken from the edited text, before the grid commits
                ' it to cell 7.
                DataGridView1.Rows(e.RowIndex).Cells(8).Value = FormatNumber(CDbl(DataGridView1.Rows(e.RowIndex).Cells(9).Value) / CDbl(DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue), 2, TriState.True)
                _Orden.Productos(e.RowIndex).PrecioUnitario = _Orden.Productos(e.RowIndex).TotalProducto / CDbl(DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue)
                _Orden.Productos(e.RowIndex).CantidadRandom = DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue
            Else
                'Actualizo la base con multiplo diferente

                oTablaTABCODAL.EjecutaQry("UPDATE TABCODAL SET CONMULTI=1,UNIMULTI=1,MULTIPLO=" & Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue / DataGridView1.Rows(e.RowIndex).Cells(6).Value, System.Globalization.CultureInfo.InvariantCulture) & " WHERE KOPRAL = '" & TextoSql(DataGridView1.Rows(e.RowIndex).Cells("CodIxlero").Value) & "' AND KOPR = '" & TextoSql(DataGridView1.Rows(e.RowIndex).Cells("CodRandom").Value) & "' AND KOEN = '" & TextoSql(_Orden.Proveedor.Codigo) & "'")
                ' Same price and quantity updates as the one-to-one branch; only CONMULTI differs.
                DataGridView1.Rows(e.RowIndex).Cells(8).Value = FormatNumber(CDbl(DataGridView1.Rows(e.RowIndex).Cells(9).Value) / CDbl(DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue), 2, TriState.True)
                _Orden.Productos(e.RowIndex).PrecioUnitario = _Orden.Productos(e.RowIndex).TotalProducto / CDbl(DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue)
                _Orden.Productos(e.RowIndex).CantidadRandom = DataGridView1.Rows(e.RowIndex).Cells(7).EditedFormattedValue
            End If

        End If

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the TABCODAL link that matches the row's CodIxlero and CodRandom
    ''' cells and the order's supplier. It then blanks cells 2, 3 and 5 and zeroes 7 and 8. Only the
    ''' grid row is reset, and _Orden.Productos keeps its values.
    ''' </summary>
    Private Sub EliminarCodigoAlternativoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminarCodigoAlternativoToolStripMenuItem.Click

        If MsgBox("¿Está seguro de querer eliminar el código alternativo " + DataGridView1.Rows(IndiceFila).Cells(0).Value + " para el producto " + DataGridView1.Rows(IndiceFila).Cells(3).Value + "?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Codigos Alternativos") = MsgBoxResult.Ok Then
            With New clsTablaTABCODAL
                .ConnectionString = sConexion
                .EjecutaQry("DELETE FROM TABCODAL WHERE KOPRAL = '" & TextoSql(DataGridView1.Rows(DataGridView1.Rows(IndiceFila).Index).Cells("CodIxlero").Value) & "' AND KOPR = '" & TextoSql(DataGridView1.Rows(DataGridView1.Rows(IndiceFila).Index).Cells("CodRandom").Value) & "' AND KOEN = '" & TextoSql(_Orden.Proveedor.Codigo) & "'")
                DataGridView1.Rows(IndiceFila).Cells(2).Value = ""
                DataGridView1.Rows(IndiceFila).Cells(3).Value = ""
                DataGridView1.Rows(IndiceFila).Cells(5).Value = ""
                DataGridView1.Rows(IndiceFila).Cells(7).Value = 0
                ' Literal text with a comma decimal separator, unlike the other price writes,
                ' which go through FormatNumber.
                DataGridView1.Rows(IndiceFila).Cells(8).Value = "0,00"
            End With
        End If


    End Sub

    ''' <summary>
    ''' Edits the existing link for the right-clicked row. CargarAlternativo loads the stored record
    ''' by the row's CodIxlero and the supplier code, and then the header boxes are overwritten.
    ''' Unlike creation, all fields stay editable. The save otherwise matches creation but calls
    ''' Guardar and falls back to 1, not 0, for non-numeric minimum purchase, purchase multiple and
    ''' multiple.
    ''' </summary>
    Private Sub EditarCodigoAlternativoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditarCodigoAlternativoToolStripMenuItem.Click
        Dim Alternativo As New FrmCodigosAlternativos

        If DataGridView1.SelectedCells.Count = 0 Then
            MsgBox("Primero debe seleccionar un item", MsgBoxStyle.Exclamation, "Códigos alternativos")
            Exit Sub
        End If

        Alternativo.CargarAlternativo(DataGridView1.Rows(IndiceFila).Cells("CodIxlero").Value, _Orden.Proveedor.Codigo)

        Alternativo.TxtCodigoAlt.Text = DataGridView1.Rows(IndiceFila).Cells("CodIxlero").Value
        Alternativo.TxtCodigoEnt.Text = _Orden.Proveedor.Codigo
        Alternativo.TxtRazon.Text = _Orden.Proveedor.RazonSocial
        Alternativo.TxtDescripcionProv.Text = DataGridView1.Rows(IndiceFila).Cells("Column2").Value

        Alternativo.BtnAgregar.Visible = False
        Alternativo.BtnEditar.Visible = False
        Alternativo.BtnEliminar.Visible = False

        If Alternativo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            With New clsTablaTABCODAL
                .ConnectionString = sConexion
                .KOEN = _Orden.Proveedor.Codigo

                .AUX01 = Alternativo.TxtAuxiliar1.Text
                .AUX02 = Alternativo.TxtAuxiliar2.Text
                .AUX03 = Alternativo.TxtAuxiliar3.Text
                .AUX04 = Alternativo.TxtAuxiliar4.Text
                .AUX05 = Alternativo.TxtAuxiliar5.Text
                .CANTMINCOM = IIf(IsNumeric(Alternativo.TxtMinimoCompra.Text), Alternativo.TxtMinimoCompra.Text, 1)
                If Alternativo.CBUsarMultiplo.Checked Then .CONMULTI = True Else .CONMULTI = False
                .KOPR = Alternativo.TxtProducto.Text
                .KOPRAL = Alternativo.TxtCodigoAlt.Text
                .KOPRAL2 = Alternativo.TxtAlternativo2.Text
                .KOPRAL3 = Alternativo.TxtAlternativo3.Text
                .KOPRAL4 = Alternativo.TxtAlternativo4.Text
                .KOPRAL5 = Alternativo.TxtAlternativo5.Text
                .MULTDECOM = IIf(IsNumeric(Alternativo.TxtMultiploCompra.Text), Alternativo.TxtMultiploCompra.Text, 1)
                .MULTIPLO = IIf(IsNumeric(Alternativo.TxtMultiplo.Text), Alternativo.TxtMultiplo.Text, 1)
                .NMARCA = ""
                .TXTMULTI = Alternativo.TxtTexto.Text
                .UNIMULTI = Alternativo.CmbUnidad.SelectedIndex + 1
                .NOKOPRAL = Strings.Left(Alternativo.TxtDescripcionProv.Text, 50)
                .Guardar()

                Dim Producto = _Orden.Productos(IndiceFila)

                Producto.CodigoRandom = .KOPR
                Producto.DescripcionRandom = Alternativo.TxtDescripcion.Text
                Producto.UnidadRandom = Alternativo.CmbUnidad.Text

                If Alternativo.CBUsarMultiplo.Checked Then
                    ' If the multiple text is not numeric, the quantity stays Cantidad times 1.
                    Producto.CantidadRandom = Producto.Cantidad * IIf(IsNumeric(Alternativo.TxtMultiplo.Text), Alternativo.TxtMultiplo.Text, 1)
                Else
                    Producto.CantidadRandom = Producto.Cantidad
                End If

                ' Same price rule as creation: TotalProducto divided by CantidadRandom, shown in
                ' cell 8 with two decimals.
                Producto.PrecioUnitario = Producto.TotalProducto / Producto.CantidadRandom

                DataGridView1.Rows(IndiceFila).Cells(2).Value = Producto.CodigoRandom
                DataGridView1.Rows(IndiceFila).Cells(3).Value = Producto.DescripcionRandom
                DataGridView1.Rows(IndiceFila).Cells(5).Value = Producto.UnidadRandom
                DataGridView1.Rows(IndiceFila).Cells(7).Value = Producto.CantidadRandom
                DataGridView1.Rows(IndiceFila).Cells(8).Value = FormatNumber(Producto.PrecioUnitario, 2, TriState.True)


                Producto = Nothing


            End With

        End If



    End Sub
End Class
