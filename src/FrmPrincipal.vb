''' <summary>
''' Ventana principal: menú de pantallas y lista de compras de los productos seleccionados.
''' </summary>
Public Class FrmPrincipal
    ''' <summary>
    ''' Remembers the column and direction of the last sort, so a second click on the same header
    ''' can flip it.
    ''' </summary>
    Private Orden As New ListViewColumnSortSimple

    Private Sub mnuSeleccion_Click(sender As Object, e As EventArgs) Handles mnuSeleccion.Click
        Dim Seleccion As _Seleccion
        Dim oConf As New ClsConfiguracion
        Dim oFiltro As New frmFiltrado
        Dim oStock As New clsTablaMAEST
        ' frmFiltrado leaves its choices in the shared cSeleccion and its dialog result is not
        ' read, so only an empty cSeleccion stops the work here.
        oFiltro.ShowDialog()
        If cSeleccion.Count = 0 Then Exit Sub
        Cursor = Cursors.WaitCursor
        oConf.CargarConfActiva()
        oStock.Sucursal = SucursalSeleccionada
        For Each Seleccion In cSeleccion
            ' Memoria is keyed by product code, and Collection.Add throws on a key already
            ' present, so a product picked again is dropped first and rebuilt with fresh figures.
            If Memoria.Contains(Seleccion.Codigo) Then Memoria.Remove(Seleccion.Codigo)
            Dim oItem As New clsItemListado
            oItem.Codigo = Seleccion.Codigo
            oItem.Descripcion = Seleccion.Descripcion
            ' Stock de las bodegas de la sucursal elegida (de todas con "<Todas>"), sin las ignoradas.
            oStock.Codigo = Seleccion.Codigo
            oStock.EjecutaQry("SELECT KOSU, KOBO, KOPR, STFI1 FROM MAEST WITH ( NOLOCK ) WHERE KOPR = @Codigo AND (KOSU = @Sucursal OR @Sucursal = '')")
            For Each Fila As DataRow In oStock.Datos.Rows
                ' Stock1 adds STFI1 over the rows that are kept: with 10 in bodega 01, 5 in bodega
                ' 02 and 02 ignored, Stock1 ends at 10. KOBO is trimmed before the lookup, so
                ' ignored entries only match when written without padding.
                If Not BodegasIgnoradas.Contains(Fila("KOBO").Trim) Then oItem.Stock1 += Fila("STFI1")
            Next
            oItem.Stock2 = Seleccion.Stock2
            oItem.Bloqueado = Seleccion.Bloqueado
            oItem.Pedido = Seleccion.Pedido
            oItem.Documento = Seleccion.Documento
            oItem.Sucursal = SucursalSeleccionada
            ' The sales are loaded before the two calculations, which both take MesesEstimacion
            ' from the configuration loaded above.
            CargaVentas(oItem)
            oItem.CalculaQuiebre(oConf.MesesEstimacion)
            oItem.CalculaMedia(oConf.MesesEstimacion)
            Memoria.Add(oItem, oItem.Codigo)
        Next
        ' The list is rebuilt from all of Memoria, so products from earlier selections stay on
        ' screen next to the new ones.
        MuestraLista()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Ventas(12) es el mes en curso y Ventas(0) el de doce meses atrás.
    ''' </summary>
    Private Sub CargaVentas(oItem As clsItemListado)
        Dim oSaldo As New ClsConsultaSaldo
        Dim Mes As Integer
        Dim Desde As Date
        ' Uses a connection of its own built from the global sConexion, closed through oSaldo.oCon
        ' once all thirteen months are read.
        oSaldo.ConnectionString = sConexion
        oSaldo.Codigo = oItem.Codigo
        oSaldo.Sucursal = oItem.Sucursal
        ' The query type depends only on whether the item has a branch: an empty Sucursal takes
        ' 65, any other 97.
        oSaldo.TipoQry = IIf(oItem.Sucursal = "", 65, 97)
        For Mes = 0 To 12
            ' DateSerial rolls a month below 1 into the year before: in March, Mes 0 gives month 3
            ' - 12 = -9, which is March of last year, and Mes 12 gives this March.
            Desde = DateSerial(Today.Year, Today.Month - 12 + Mes, 1)
            oSaldo.FechaInicial = Desde
            ' The range runs from the first to the last day of that month, so the current month is
            ' read up to its end, not only up to today.
            oSaldo.FechaFinal = DateSerial(Desde.Year, Desde.Month, UltDiaMes(Desde.Month, Desde.Year))
            oSaldo.RecargaDatosTabla()
            oItem.Ventas(Mes) = oSaldo.STFI1
        Next
        oSaldo.oCon.Close()
    End Sub

    Private Sub MuestraLista()
        Dim oItem As clsItemListado
        Dim Mes As Integer
        ' Columns are rebuilt on every call so the thirteen month headers follow today's date in
        ' the same order as Ventas. Their MM-yyyy text is what the double click passes on as
        ' Periodo.
        ListView1.Items.Clear()
        ListView1.Columns.Clear()
        ListView1.Columns.Add("Código", 100)
        ListView1.Columns.Add("Descripción", 250)
        ListView1.Columns.Add("Stock", 60, HorizontalAlignment.Right)
        For Mes = 0 To 12
            ListView1.Columns.Add(Format(DateSerial(Today.Year, Today.Month - 12 + Mes, 1), "MM-yyyy"), 60, HorizontalAlignment.Right)
        Next
        ListView1.Columns.Add("Quiebre", 60, HorizontalAlignment.Right)
        ListView1.Columns.Add("Media", 60, HorizontalAlignment.Right)
        For Each oItem In Memoria
            Dim Item As New ListViewItem(oItem.Codigo)
            Item.SubItems.Add(oItem.Descripcion)
            Item.SubItems.Add(Format(oItem.Stock1, "#,##0"))
            For Mes = 0 To 12
                Item.SubItems.Add(Format(oItem.Ventas(Mes), "#,##0"))
            Next
            Item.SubItems.Add(oItem.DiasQuiebre.ToString)
            Item.SubItems.Add(Format(oItem.Media, "#,##0.00"))
            ListView1.Items.Add(Item)
        Next
    End Sub

    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' A click on the column already sorted ascending turns it descending; any other click
        ' sorts ascending, including the first click on a new column.
        If Orden.ColumnIndex = e.Column And Orden.Sorting = SortOrder.Ascending Then
            Orden.Sorting = SortOrder.Descending
        Else
            Orden.Sorting = SortOrder.Ascending
        End If
        Orden.ColumnIndex = e.Column
        ListView1.ListViewItemSorter = Orden
        ListView1.Sort()
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim Info As ListViewHitTestInfo = ListView1.HitTest(e.Location)
        If Info.Item Is Nothing OrElse Info.SubItem Is Nothing Then Exit Sub
        ' The item's own text counts as subitem 0, so 0 is Código, 1 Descripción, 2 Stock, 3 to 15
        ' the months, and 16 and 17 Quiebre and Media.
        Dim Columna As Integer = Info.Item.SubItems.IndexOf(Info.SubItem)
        ' Only a month cell opens the purchases; a double click in column 3 gives the header of
        ' the month twelve months back.
        If Columna < 3 Or Columna > 15 Then Exit Sub
        Dim oForm As New frmCompras
        oForm.ItemSeleccionado = Info.Item
        oForm.Periodo = ListView1.Columns(Columna).Text
        oForm.LlenaListaCompras()
        oForm.ShowDialog()
    End Sub

    Private Sub mnuMemoria_Click(sender As Object, e As EventArgs) Handles mnuMemoria.Click
        Dim oItem As clsItemListado
        Dim oForm As New FrmMostrarMemoria
        oForm.LblSucursal.Text = "Sucursal de la Selección: " & SucursalSeleccionada
        For Each oItem In Memoria
            oForm.DataGridView1.Rows.Add(oItem.Codigo, oItem.Descripcion)
        Next
        oForm.ShowDialog()
        ' Bajo Mono la grilla borra la fila con Supr sin lanzar UserDeletingRow: queda en Memoria
        ' sólo lo que sigue en la grilla.
        Dim Quedan As New List(Of String)
        For Each Fila As DataGridViewRow In oForm.DataGridView1.Rows
            ' Reads the column named Codigo of the FrmMostrarMemoria grid, which has to exist
            ' under that name.
            Quedan.Add(Fila.Cells("Codigo").Value)
        Next
        ' Loops over a copy made by ToList, so removals from Memoria do not change the sequence
        ' being walked.
        For Each oItem In Memoria.Cast(Of clsItemListado).ToList()
            If Not Quedan.Contains(oItem.Codigo) Then Memoria.Remove(oItem.Codigo)
        Next
        MuestraLista()
    End Sub

    ''' <summary>
    ''' This and the menu handlers below only open their screen modally; none of them redraws
    ''' ListView1 afterwards.
    ''' </summary>
    Private Sub mnuSobreStock_Click(sender As Object, e As EventArgs) Handles mnuSobreStock.Click
        Dim oForm As New FrmSobreStock
        oForm.ShowDialog()
    End Sub

    Private Sub mnuComprasPeriodo_Click(sender As Object, e As EventArgs) Handles mnuComprasPeriodo.Click
        Dim oForm As New FrmComprasDelPeriodo
        oForm.ShowDialog()
    End Sub

    Private Sub mnuCartera_Click(sender As Object, e As EventArgs) Handles mnuCartera.Click
        Dim oForm As New FrmGestionCartera
        oForm.ShowDialog()
    End Sub

    Private Sub mnuOrdenesPortal_Click(sender As Object, e As EventArgs) Handles mnuOrdenesPortal.Click
        Dim oForm As New frmImportarOrdenesCompra
        oForm.ShowDialog()
    End Sub

    Private Sub mnuListarOC_Click(sender As Object, e As EventArgs) Handles mnuListarOC.Click
        Dim oForm As New FrmListarOC
        oForm.ShowDialog()
    End Sub

    Private Sub mnuPreviewXML_Click(sender As Object, e As EventArgs) Handles mnuPreviewXML.Click
        Dim oForm As New frmPreviewXLM
        oForm.ShowDialog()
    End Sub

    Private Sub mnuConfiguracion_Click(sender As Object, e As EventArgs) Handles mnuConfiguracion.Click
        Dim oForm As New frmConfiguracion
        oForm.ShowDialog()
    End Sub

    Private Sub mnuSalir_Click(sender As Object, e As EventArgs) Handles mnuSalir.Click
        ' Closing the main window ends Application.Run in ModuloInicio.Main.
        Me.Close()
    End Sub
End Class
