''' <summary>
''' A dialog for choosing a product and showing its two units, a multiple and purchase settings.
''' Data comes either from a code the user types or picks in a search dialog, or from an
''' alternate-code row matched by provider code and entity. Both loaders query MAEPR through tCA and
''' fill the same controls. The interno flag guards those writes, and Cargado records whether the
''' typed code is already loaded. Editing the code clears Cargado, so pressing Enter reloads the
''' product instead of accepting the dialog.
''' </summary>
Public Class FrmCodigosAlternativos

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    ''' <summary>
    ''' Holds the last MAEPR query, and both loaders read its first row after MoveFirst.
    ''' </summary>
    Dim tCA As New clsTablaMAEPR With {.ConnectionString = sConexion}
    Dim tCAlt As New clsTablaTABCODAL With {.ConnectionString = sConexion}
    ''' <summary>
    ''' Set while a loader writes to controls, so that TextChanged leaves Cargado alone and a nested
    ''' load call exits at once.
    ''' </summary>
    Dim interno As Boolean = False
    Dim Cargado As Boolean = False
    Private Sub TxtProducto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtProducto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' An empty code opens the product search, and the Codigo cell of its first selected
            ' row is loaded.
            If TxtProducto.Text = "" Then
                Dim FrmBP As New FrmBuscarProducto
                If FrmBP.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    CargaDatosProducto(FrmBP.DataGridView1.SelectedRows(0).Cells("Codigo").Value)
                End If
            Else
                ' The first Enter on a typed code loads it, and a second Enter with no edit in
                ' between accepts the dialog.
                If Not Cargado Then
                    CargaDatosProducto(TxtProducto.Text)
                Else
                    BtnAceptar_Click(Me, New System.EventArgs)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the form from the alternate-code row for this provider code and entity, using its
    ''' stored multiple and purchase values instead of defaults.
    ''' </summary>
    Public Sub CargarAlternativo(ByVal sCodigoProv As String, ByVal sEntidad As String)
        If interno Then Exit Sub

        ' Single quotes are doubled for the filter expression, and only the first matching row is
        ' used.
        Dim drAlt = oCodigosAlt.Datos.Select("KOPRAL = '" & sCodigoProv.Trim.Replace("'", "''") & "' AND KOEN = '" & sEntidad.Trim.Replace("'", "''") & "'")
        If drAlt.Count > 0 Then
            tCA.EjecutaQry("SELECT * FROM MAEPR WHERE KOPR = '" + drAlt(0)("KOPR").ToString.Replace("'", "''") + "'")
        End If
        ' Set only after the query so the guard covers just the control updates.
        interno = True
        If drAlt.Count > 0 Then
            tCA.MoveFirst()
            TxtProducto.Text = tCA.KOPR.Trim
            TxtDescripcion.Text = tCA.NOKOPR.Trim
            CmbUnidad.Items.Clear()

            CmbUnidad.Items.Add(tCA.UD01PR.Trim)
            CmbUnidad.Items.Add(tCA.UD02PR.Trim)
            CmbUnidad.SelectedIndex = 0
            CBUsarMultiplo.Checked = drAlt(0)("CONMULTI")

            ' A stored multiple of 0 is shown as 1, for example 0 becomes 1 and 12 stays 12.
            If drAlt(0)("MULTIPLO") = 0 Then
                TxtMultiplo.Text = 1
            Else
                TxtMultiplo.Text = drAlt(0)("MULTIPLO")
            End If
            TxtTexto.Text = drAlt(0)("TXTMULTI")

            ' Rule and treatment choices apply only when the two units differ. Here they are
            ' compared trimmed, while CargaDatosProducto compares them untrimmed.
            If tCA.UD01PR.Trim <> tCA.UD02PR.Trim Then
                CmbReglas.Enabled = True
                CmbReglas.SelectedIndex = 0
                CmbTratamientos.Enabled = True
                CmbTratamientos.SelectedIndex = 0
            Else
                CmbReglas.Enabled = False
                CmbTratamientos.Enabled = False
            End If

            GroupBox4.Enabled = True
            GroupBox5.Enabled = True
            TxtMultiploCompra.Text = drAlt(0)("MULTDECOM")
            TxtMultiploCompra.Enabled = True
            TxtMinimoCompra.Text = drAlt(0)("CANTMINCOM")
            TxtMinimoCompra.Enabled = True
            TxtUd01.Text = tCA.UD01PR.Trim
            TxtUd02.Text = tCA.UD02PR.Trim
            TxtRTU.Text = tCA.RLUD

            CBUsarMultiplo.Enabled = True
        Else
            ' With no matching row, the product fields keep their values and only the option
            ' controls are disabled.
            CBUsarMultiplo.Enabled = False
            GroupBox4.Enabled = False
            GroupBox5.Enabled = False
            TxtMultiploCompra.Enabled = False
            TxtMinimoCompra.Enabled = False
        End If
        ' Called directly so the unit, multiple and text controls match the checkbox even when
        ' Checked did not change and raised no event.
        CBUsarMultiplo_CheckedChanged(Me, New System.EventArgs)
        interno = False
    End Sub

    ''' <summary>
    ''' Loads a product by code with defaults: multiple 1, empty text and empty purchase fields.
    ''' </summary>
    Public Sub CargaDatosProducto(ByVal sCodigo As String)

        If interno Then Exit Sub

        tCA.EjecutaQry("SELECT * FROM MAEPR WHERE KOPR = '" & Replace(sCodigo, "'", "''") & "'")
        interno = True
        If tCA.Count > 0 Then
            tCA.MoveFirst()
            TxtProducto.Text = tCA.KOPR.Trim
            TxtDescripcion.Text = tCA.NOKOPR.Trim
            CmbUnidad.Items.Clear()

            CmbUnidad.Items.Add(tCA.UD01PR.Trim)
            CmbUnidad.Items.Add(tCA.UD02PR.Trim)
            CmbUnidad.SelectedIndex = 0
            TxtMultiplo.Text = 1
            TxtTexto.Text = ""

            If tCA.UD01PR <> tCA.UD02PR Then
                CmbReglas.Enabled = True
                CmbReglas.SelectedIndex = 0
                CmbTratamientos.Enabled = True
                CmbTratamientos.SelectedIndex = 0
            Else
                CmbReglas.Enabled = False
                CmbTratamientos.Enabled = False
            End If

            GroupBox4.Enabled = True
            GroupBox5.Enabled = True
            TxtMultiploCompra.Text = ""
            TxtMultiploCompra.Enabled = True
            TxtMinimoCompra.Text = ""
            TxtMinimoCompra.Enabled = True
            TxtUd01.Text = tCA.UD01PR.Trim
            TxtUd02.Text = tCA.UD02PR.Trim
            TxtRTU.Text = tCA.RLUD

            CBUsarMultiplo.Enabled = True
            ' Only a found product marks the code as loaded, so an unknown code makes the next
            ' Enter query again.
            Cargado = True
        Else
            CBUsarMultiplo.Enabled = False
            GroupBox4.Enabled = False
            GroupBox5.Enabled = False
            TxtMultiploCompra.Enabled = False
            TxtMinimoCompra.Enabled = False
            Cargado = False
        End If
        interno = False
    End Sub

    Private Sub CBUsarMultiplo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBUsarMultiplo.CheckedChanged
        If CBUsarMultiplo.Checked Then
            CmbUnidad.Enabled = True
            TxtMultiplo.Enabled = True
            TxtTexto.Enabled = True
        Else
            TxtMultiplo.Enabled = False
            CmbUnidad.Enabled = False
            TxtTexto.Enabled = False
        End If
    End Sub

    Private Sub TxtProducto_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtProducto.KeyUp
    End Sub
    Private Sub TxtProducto_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtProducto.TabIndexChanged
    End Sub
    Private Sub TxtProducto_TabStopChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtProducto.TabStopChanged
    End Sub
    Private Sub TxtProducto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtProducto.TextChanged
        ' Only a change made by the user invalidates the load.
        If Not interno Then Cargado = False
    End Sub


    Private Sub FrmCodigosAlternativos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sends a Tab on load so focus moves to the next control in tab order.
        SendKeys.Send(vbTab)
    End Sub
End Class
