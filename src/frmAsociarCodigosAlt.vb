''' <summary>
''' Picks the company product to associate with an order line. Opened with ShowDialog(owner) by
''' frmOrdenCompra; on OK the owner's CodigoBusqueda, DescripcionBusqueda and UnidadBusqueda hold
''' the product's KOPR, NOKOPR and UD01PR.
''' </summary>
Public Class frmAsociarCodigosAlt

    Private oProductos As New clsTablaMAEPR

    Private Sub frmAsociarCodigosAlt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        oProductos.ConnectionString = sConexion
        oProductos.EjecutaQry("SELECT KOPR, NOKOPR, UD01PR FROM MAEPR WITH ( NOLOCK )")
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim sFiltro As String = ""
        Dim sConector As String = ""

        DataGridView1.Rows.Clear()
        If TextBox1.Text.Trim = "" Then Exit Sub

        ' Every word must appear in the description, or the whole text must start the code.
        For Each sPalabra In LibreriasRO.SeparaPalabras(TextBox1.Text)
            sFiltro &= sConector & "NOKOPR LIKE '%" & sPalabra.Replace("'", "''") & "%'"
            sConector = " AND "
        Next
        sFiltro = "(" & sFiltro & ") OR KOPR LIKE '" & TextBox1.Text.Trim.Replace("'", "''") & "%'"

        For Each Fila As DataRow In oProductos.Datos.Select(sFiltro, "NOKOPR")
            DataGridView1.Rows.Add(Fila("KOPR").ToString.Trim, Fila("NOKOPR").ToString.Trim, Fila("UD01PR").ToString.Trim)
        Next
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

        With CType(Me.Owner, frmOrdenCompra)
            .CodigoBusqueda = DataGridView1.SelectedRows(0).Cells("Codigo").Value
            .DescripcionBusqueda = DataGridView1.SelectedRows(0).Cells("Descripcion").Value
            .UnidadBusqueda = DataGridView1.SelectedRows(0).Cells("Unidad").Value
        End With

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex >= 0 Then BtnAceptar_Click(Me, New System.EventArgs)
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
