''' <summary>
''' Searches the alternative codes loaded in oCodigosAlt (TABCODAL) by the text of TextBox1. On OK,
''' BusquedaAlternativo holds the chosen code, with the product description from oBusqueda and both
''' factors at 1, as an import from TABCODAL starts them.
''' </summary>
Public Class frmBuscarCodAlt

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim sFiltro As String = ""
        Dim sConector As String = ""

        DataGridView1.Rows.Clear()
        If TextBox1.Text.Trim = "" Then Exit Sub

        ' Every word must appear in the description, or the whole text must start the code.
        For Each sPalabra In LibreriasRO.SeparaPalabras(TextBox1.Text)
            sFiltro &= sConector & "NOKOPRAL LIKE '%" & sPalabra.Replace("'", "''") & "%'"
            sConector = " AND "
        Next
        sFiltro = "(" & sFiltro & ") OR KOPRAL LIKE '" & TextBox1.Text.Trim.Replace("'", "''") & "%'"

        For Each Fila As DataRow In oCodigosAlt.Datos.Select(sFiltro, "KOPRAL")
            DataGridView1.Rows.Add(Fila("KOPRAL").ToString.Trim, Fila("NOKOPRAL").ToString.Trim, _
                                   Fila("KOEN").ToString.Trim, Fila("KOPR").ToString.Trim)
        Next
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

        With DataGridView1.SelectedRows(0)
            BusquedaAlternativo.CodAlt = .Cells("CodAlt").Value
            BusquedaAlternativo.DescAlt = .Cells("DescAlt").Value
            BusquedaAlternativo.Entidad = .Cells("Entidad").Value
            BusquedaAlternativo.Codigo = .Cells("Codigo").Value
            BusquedaAlternativo.Descripcion = ""
            Dim Producto() As DataRow = oBusqueda.Datos.Select("KOPR = '" & BusquedaAlternativo.Codigo.Replace("'", "''") & "'")
            If Producto.Count > 0 Then BusquedaAlternativo.Descripcion = Producto(0)("NOKOPR").ToString.Trim
            BusquedaAlternativo.Ixlero = 1
            BusquedaAlternativo.Random = 1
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
