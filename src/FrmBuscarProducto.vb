''' <summary>
''' Searches the products already loaded in oBusqueda. It returns OK with one row of DataGridView1
''' selected, whose Codigo cell holds KOPR.
''' </summary>
Public Class FrmBuscarProducto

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

        For Each Fila As DataRow In oBusqueda.Datos.Select(sFiltro, "NOKOPR")
            DataGridView1.Rows.Add(Fila("KOPR").ToString.Trim, Fila("NOKOPR").ToString.Trim)
        Next
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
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
