''' <summary>
''' Edits a table of conversions between alternative product codes and catalogue codes, held per
''' supplier, in a grid with two numeric factor columns (5 and 6). Each row is keyed by its
''' alternative code joined to its supplier (cells 0 and 2), and every handler positions the shared
''' table cursor with Buscar on that key before writing. The Interno flag switches the grid and
''' filter handlers off while the form itself fills or clears the grid. Rows enter the table in two
''' ways: by loading, or by an import from the alternative-code table that adds the pairs still
''' missing. The filter boxes above the grid rebuild it from the loaded data.
''' </summary>
Public Class frmConversiones
    Private UltProveedor As String
    ''' <summary>
    ''' Table cursor shared by all handlers; its current record is whatever the last Buscar or Move
    ''' call left, so each write must be preceded by a lookup.
    ''' </summary>
    Private oTablaConversiones As New clsTablaTablaConversiones

    Private Sub DataGridView1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellLeave
        If Interno Then Exit Sub

        With DataGridView1.Rows(e.RowIndex)
            ' A cell whose edited text differs from its committed text still holds an uncommitted
            ' edit. Only then is anything written.
            If .Cells(e.ColumnIndex).FormattedValue <> .Cells(e.ColumnIndex).EditedFormattedValue Then

                ' The key is the alternative code followed by the supplier, e.g. code "A1" and
                ' supplier "P9" give "A1P9".
                oTablaConversiones.Buscar(.Cells(0).Value + .Cells(2).Value)
                If e.ColumnIndex = 5 Then
                    oTablaConversiones.IXLERO = .Cells(5).EditedFormattedValue
                    ' The edited text is copied into the cell's Value so that later comparisons
                    ' see the cell as committed.
                    .Cells(5).Value = .Cells(5).EditedFormattedValue
                ElseIf e.ColumnIndex = 6 Then
                    oTablaConversiones.RANDOM = .Cells(6).EditedFormattedValue
                    .Cells(6).Value = .Cells(6).EditedFormattedValue
                End If
                oTablaConversiones.Guardar()
            End If
        End With
    End Sub


    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        If Interno Then Exit Sub

        ' The record is located before the numeric check, so a cancelled edit still moves the
        ' cursor.
        oTablaConversiones.Buscar(DataGridView1.Rows(e.RowIndex).Cells(0).Value + DataGridView1.Rows(e.RowIndex).Cells(2).Value)
        ' Setting Cancel keeps the editor open until the factor text is numeric, so CDbl below
        ' never receives non-numeric text.
        If (e.ColumnIndex = 5 Or e.ColumnIndex = 6) AndAlso Not IsNumeric(e.FormattedValue) Then
            e.Cancel = True
            Exit Sub
        End If
        ' The new text is compared with the committed value of the current cell, so retyping the
        ' same value writes nothing.
        If (e.ColumnIndex = 5 Or e.ColumnIndex = 6) And e.FormattedValue <> DataGridView1.CurrentCell.Value Then
            If e.ColumnIndex = 5 Then
                oTablaConversiones.IXLERO = CDbl(e.FormattedValue)
            ElseIf e.ColumnIndex = 6 Then
                oTablaConversiones.RANDOM = CDbl(e.FormattedValue)
            End If
            ' Cambiado marks the record for the save loop in btnAceptar_Click as well as for the
            ' immediate save.
            oTablaConversiones.Cambiado = True
            ' Mono commits the edit before CellLeave, which then sees no change, so the record is
            ' also written here.
            oTablaConversiones.Guardar()
        End If
    End Sub

    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        ' Enter is swallowed on release too, so that the grid does not move to the next row after
        ' KeyDown has handled it.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Function PosCol(iCol As Integer) As Integer
        Dim iPos As Integer = DataGridView1.Left
        For i As Integer = 0 To iCol
            iPos = iPos + DataGridView1.Columns(i).Width
        Next
        PosCol = iPos
    End Function

    Private Function PosFila(iFila As Integer) As Integer
        Dim iPos As Integer = DataGridView1.Top
        For i As Integer = 0 To iFila
            iPos = iPos + DataGridView1.Rows(i).Height
        Next i
        PosFila = iPos
    End Function

    Private Sub ActualizaLinea(ByRef iFila As Integer, ByRef Celda As DataGridViewCell)
        If IsNothing(Celda) Then Exit Sub

        txtCodAlt.Text = IIf(IsDBNull(DataGridView1.Rows(iFila).Cells(0).Value), "", DataGridView1.Rows(iFila).Cells(0).Value)
        txtDescIxlero.Text = DataGridView1.Rows(iFila).Cells(1).Value
        txtProveedor.Text = DataGridView1.Rows(iFila).Cells(2).Value
        txtCodRandom.Text = DataGridView1.Rows(iFila).Cells(3).Value
        txtDescRandom.Text = DataGridView1.Rows(iFila).Cells(4).Value

        UltProveedor = DataGridView1.Rows(iFila).Cells(2).Value

    End Sub

    Private Sub frmConversiones_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The grid is filled first. The alternative-code table is reloaded afterwards because the
        ' import walks it.
        LlenaLista()
        oCodigosAlt.RecargaDatosTabla()
        ' The group box is sized to end 20 pixels past the last filter box, the same rule
        ' ColumnWidthChanged applies.
        GroupBox1.Width = txtDescRandom.Left + txtDescRandom.Width + 20


    End Sub

    Private Sub LlenaLista()
        ' Interno stays True while rows are added so the cell handlers do not treat loading as
        ' user edits.
        Interno = True
        oTablaConversiones.RecargaDatosTabla()
        oTablaConversiones.MoveFirst()
        ' Columns 5 and 6 hold the numeric factors and are right-aligned.
        DataGridView1.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Do Until oTablaConversiones.EOF


            ' Cell order here sets the column layout that every handler depends on: 0 alternative
            ' code, 1 its description, 2 supplier, 3 catalogue code, 4 description, 5 and 6 the
            ' factors.
            DataGridView1.Rows.Add(oTablaConversiones.CODIGOALT, oTablaConversiones.DESCRIPCIONIXLERO, _
                                   oTablaConversiones.ENTIDAD, oTablaConversiones.CODIGO, oTablaConversiones.DESCRIPCION, _
                                   oTablaConversiones.IXLERO, oTablaConversiones.RANDOM)

            oTablaConversiones.MoveNext()
        Loop
        Interno = False
    End Sub


    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown

        Dim Celda As DataGridViewCell

        Celda = DataGridView1.CurrentCell
        'Busca codigo alternativo a ingresar
        If e.KeyCode = Keys.Enter Then
            ' The search dialog opens only from the first three columns of the placeholder row for
            ' new entries. Enter elsewhere just falls through to the suppression below.
            If (Celda.ColumnIndex = 0 Or Celda.ColumnIndex = 1 Or Celda.ColumnIndex = 2) AndAlso _
                DataGridView1.CurrentCell.RowIndex = DataGridView1.NewRowIndex Then

                e.SuppressKeyPress = True
                Dim oFrmBuscar As New frmBuscarCodAlt
                oFrmBuscar.TextBox1.Focus()

                ' BusquedaAlternativo is cleared before the dialog and read only if the dialog
                ' does not return Cancel.
                BusquedaAlternativo = Nothing

                If oFrmBuscar.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If


                DataGridView1.Rows.Add(BusquedaAlternativo.CodAlt, BusquedaAlternativo.DescAlt, _
                                   BusquedaAlternativo.Entidad, BusquedaAlternativo.Codigo, BusquedaAlternativo.Descripcion, _
                                   BusquedaAlternativo.Ixlero, BusquedaAlternativo.Random)

                ' After Rows.Add the placeholder row is still last, so NewRowIndex - 1 is the row
                ' just added. Its Tag gets the record key.
                DataGridView1.Rows(DataGridView1.NewRowIndex - 1).Tag = BusquedaAlternativo.CodAlt + BusquedaAlternativo.Entidad

                ' Stored as the import stores a conversion, unless one exists for this code and supplier.
                If oTablaConversiones.Buscar(BusquedaAlternativo.CodAlt + BusquedaAlternativo.Entidad) = 0 Then
                    With oTablaConversiones
                        .NuevoRegistro()
                        .ID = BusquedaAlternativo.CodAlt + BusquedaAlternativo.Entidad
                        .CODIGO = BusquedaAlternativo.Codigo
                        .CODIGOALT = BusquedaAlternativo.CodAlt
                        .DESCRIPCIONIXLERO = BusquedaAlternativo.DescAlt
                        .ENTIDAD = BusquedaAlternativo.Entidad
                        .DESCRIPCION = BusquedaAlternativo.Descripcion
                        .IXLERO = BusquedaAlternativo.Ixlero
                        .RANDOM = BusquedaAlternativo.Random
                        .Agregar()
                    End With
                End If
            End If


            ' Enter is always suppressed here, so the grid's own move to the next row never
            ' happens.
            e.SuppressKeyPress = True

        ElseIf e.KeyCode = Keys.Delete Then
            Dim rta As MsgBoxResult
            rta = MsgBox("¿Está seguro de querer eliminar este registro?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Eliminar Conversión")

            ' The confirmation is shown before the placeholder-row check, so answering Yes on the
            ' placeholder row still deletes nothing.
            If rta = vbNo OrElse DataGridView1.CurrentRow.IsNewRow Then
                e.SuppressKeyPress = True
                Exit Sub
            End If

            ' The database record is removed first, then the grid row, using the key taken from
            ' the current row's cells.
            oTablaConversiones.Buscar(DataGridView1.CurrentRow.Cells(0).Value + DataGridView1.CurrentRow.Cells(2).Value)
            oTablaConversiones.Eliminar()

            DataGridView1.Rows.RemoveAt(DataGridView1.CurrentCell.RowIndex)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Insert Then

        End If

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub


    Private Sub btnImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportar.Click
        Me.Cursor = Cursors.WaitCursor
        ' A separate table object is used for the import, so the form's own cursor is not moved
        ' while records are added or updated.
        Dim oTablaImportar As New clsTablaTablaConversiones
        Dim oTablaMaepr As New clsTablaMAEPR
        Dim iRes As Integer
        ' Catalogue codes and names are loaded once; each Buscar below looks up the description of
        ' the alternative code's product.
        oTablaMaepr.EjecutaQry("SELECT KOPR, NOKOPR FROM MAEPR WITH ( NOLOCK )")

        oTablaImportar.RecargaDatosTabla()
        oCodigosAlt.MoveFirst()
        Do Until oCodigosAlt.EOF
            ' All key parts are trimmed, so the key matches the one built by the grid handlers
            ' only if the grid cells hold trimmed text as well.
            iRes = oTablaImportar.Buscar(oCodigosAlt.KOPRAL.Trim + oCodigosAlt.KOEN.Trim)

            ' A zero result means no conversion exists for this code and supplier. A new record
            ' then starts with both factors at 1.
            If iRes = 0 Then
                With oTablaImportar
                    .NuevoRegistro()
                    oTablaMaepr.Buscar(oCodigosAlt.KOPR, "KOPR")
                    .ID = oCodigosAlt.KOPRAL.Trim + oCodigosAlt.KOEN.Trim
                    .CODIGO = oCodigosAlt.KOPR.Trim
                    .CODIGOALT = oCodigosAlt.KOPRAL.Trim
                    .DESCRIPCIONIXLERO = oCodigosAlt.NOKOPRAL.Trim
                    .ENTIDAD = oCodigosAlt.KOEN.Trim
                    .DESCRIPCION = oTablaMaepr.NOKOPR.Trim

                    .IXLERO = 1
                    .RANDOM = 1

                    .Agregar()

                    ' Only new records are appended to the grid. Rows for records that already
                    ' existed keep the text they had before the import.
                    DataGridView1.Rows.Add(.CODIGOALT, .DESCRIPCIONIXLERO, .ENTIDAD, .CODIGO, _
                                           .DESCRIPCION, .IXLERO, .RANDOM)

                End With

            Else
                ' For an existing conversion only the codes and descriptions are refreshed; the
                ' factors IXLERO and RANDOM keep their edited values.
                oTablaMaepr.Buscar(oCodigosAlt.KOPR, "KOPR")

                With oTablaImportar
                    .ID = oCodigosAlt.KOPRAL.Trim + oCodigosAlt.KOEN.Trim
                    .CODIGO = oCodigosAlt.KOPR.Trim
                    .CODIGOALT = oCodigosAlt.KOPRAL.Trim
                    .DESCRIPCIONIXLERO = oCodigosAlt.NOKOPRAL.Trim
                    .DESCRIPCION = oTablaMaepr.NOKOPR.Trim
                    .Guardar()
                End With
            End If

            oCodigosAlt.MoveNext()
            ' DoEvents keeps the window repainting during a long import.
            Application.DoEvents()
        Loop
        ' The window's own table is reloaded so that editing, filtering and deleting reach the
        ' imported rows.
        oTablaConversiones.RecargaDatosTabla()


        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Dim PosX As Integer

        PosX = txtCodAlt.Left

        ' Keeps each filter box under its column: each box starts where the previous one ends.
        ' With txtCodAlt.Left 41 and column 0 at 120, txtDescIxlero.Left becomes 161.
        Select Case e.Column.Index
            Case 0
                txtCodAlt.Width = e.Column.Width
                PosX = PosX + txtCodAlt.Width

                txtDescIxlero.Left = PosX
                PosX = PosX + txtDescIxlero.Width

                txtProveedor.Left = PosX
                PosX = PosX + txtProveedor.Width

                txtCodRandom.Left = PosX
                PosX = PosX + txtCodRandom.Width

                txtDescRandom.Left = PosX
            Case 1
                txtDescIxlero.Width = e.Column.Width
                PosX = PosX + txtCodAlt.Width
                PosX = PosX + txtDescIxlero.Width

                txtProveedor.Left = PosX
                PosX = PosX + txtProveedor.Width

                txtCodRandom.Left = PosX
                PosX = PosX + txtCodRandom.Width

                txtDescRandom.Left = PosX
            Case 2
                PosX = PosX + txtCodAlt.Width
                PosX = PosX + txtDescIxlero.Width
                txtProveedor.Width = e.Column.Width
                PosX = PosX + txtProveedor.Width

                txtCodRandom.Left = PosX
                PosX = PosX + txtCodRandom.Width

                txtDescRandom.Left = PosX
            Case 3
                PosX = PosX + txtCodAlt.Width
                PosX = PosX + txtDescIxlero.Width
                PosX = PosX + txtProveedor.Width
                txtCodRandom.Width = e.Column.Width

                PosX = PosX + txtCodRandom.Width

                txtDescRandom.Left = PosX
            Case 4
                txtDescRandom.Width = e.Column.Width
        End Select
        GroupBox1.Width = txtDescRandom.Left + txtDescRandom.Width + 20
    End Sub

    Private Sub txtProveedor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProveedor.Enter
        ' The other filter boxes are cleared with Interno set, so their TextChanged handlers do
        ' not filter while the supplier filter takes over.
        Interno = True
        txtCodAlt.Text = ""
        txtCodRandom.Text = ""
        txtDescIxlero.Text = ""
        txtDescRandom.Text = ""
        Interno = False
    End Sub

    Private Sub txtProveedor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProveedor.TextChanged
        If Interno Then Exit Sub

        Dim DataViewNuevo As DataRow()
        ' Prefix match on supplier: "P1" keeps "P1" and "P10". Single quotes are doubled so the
        ' text stays a literal in the DataTable expression.
        DataViewNuevo = oTablaConversiones.Datos.Select("ENTIDAD LIKE '" + txtProveedor.Text.Replace("'", "''") + "%'")

        ' The grid is rebuilt from the matching data rows with the same column order as
        ' LlenaLista.
        DataGridView1.Rows.Clear()
        For Each rowFilter As DataRow In DataViewNuevo
            DataGridView1.Rows.Add(rowFilter.Item("CODIGOALT"), rowFilter.Item("DESCRIPCIONIXLERO"), _
               rowFilter.Item("ENTIDAD"), rowFilter.Item("CODIGO"), rowFilter.Item("DESCRIPCION"), _
               rowFilter.Item("IXLERO"), rowFilter.Item("RANDOM"))
        Next

    End Sub

    Private Sub txtDescIxlero_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescIxlero.TextChanged

        ' Interno stays True while the grid is cleared and refilled, so the cell handlers skip
        ' those changes.
        If Interno Then Exit Sub
        Interno = True

        Interno = True
        Dim DataViewNuevo As DataRow()
        ' Substring match: the text may appear anywhere in the alternative description.
        DataViewNuevo = oTablaConversiones.Datos.Select("DESCRIPCIONIXLERO LIKE '%" + txtDescIxlero.Text.Replace("'", "''") + "%'")

        DataGridView1.Rows.Clear()
        For Each rowFilter As DataRow In DataViewNuevo
            DataGridView1.Rows.Add(rowFilter.Item("CODIGOALT"), rowFilter.Item("DESCRIPCIONIXLERO"), _
               rowFilter.Item("ENTIDAD"), rowFilter.Item("CODIGO"), rowFilter.Item("DESCRIPCION"), _
               rowFilter.Item("IXLERO"), rowFilter.Item("RANDOM"))
        Next
        Interno = False
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        oTablaConversiones.MoveFirst()
        ' Walks every loaded record and saves those that carry the Cambiado mark.
        Do Until oTablaConversiones.EOF
            If oTablaConversiones.Cambiado Then
                oTablaConversiones.Guardar()
            End If
            oTablaConversiones.MoveNext()
        Loop


        Close()
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If Interno Then Exit Sub

        ' After an edit of either factor column, the row's Tag is set to the record key, the same
        ' value given to rows added through the search dialog.
        If DataGridView1.CurrentCell.ColumnIndex = 6 Or DataGridView1.CurrentCell.ColumnIndex = 5 Then
            DataGridView1.CurrentRow.Tag = DataGridView1.CurrentRow.Cells(0).Value + DataGridView1.CurrentRow.Cells(2).Value
        End If
    End Sub

    Private Sub txtDescIxlero_Validated(sender As Object, e As System.EventArgs) Handles txtDescIxlero.Validated
        ' Interno is cleared again once the description filter box passes validation, in case it
        ' was left set.
        Interno = False
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
