''' <summary>
''' Lets the user pick products, either by filtering the product master or by loading the lines of
''' an existing document, and hands the checked ones back through the shared cSeleccion collection.
''' The superfamily, family, subfamily and brand combos are filled from their tables. Their change
''' handlers move each table object to the chosen record, and LlenaLista later reads the code of
''' that current record, so a filter only takes effect after its handler has run. LlenaLista builds
''' two forms of the same condition: sQry, SQL that PasaSeleccion runs against the database, and
''' sNQry, the filter passed to oBusqueda.Datos.Select to fill the list. The shared Interno flag is
''' set while combos are filled by code, so their SelectedIndexChanged handlers do nothing.
''' Accepting copies stock, the blocked flag and document quantities into cSeleccion and closes the
''' form; cancelling empties it.
''' </summary>
Public Class frmFiltrado
    Private oListaFiltro As clsTablaMAEPR
    Private oSucursales As New clsTablaTABSU
    Private oHFamilias As New clsTablaTABFM
    Private oSFamilias As New clsTablaTABHF
    Private oMarcas As New clsTablaTABMR
    Private oFamilias As New clsTablaTABPF
    Private oProductos As New clsTablaMAEPR
    Private oTDocumentos As New clsTablaTABTIDO
    Private oDetalleDoc As New clsTablaMAEDDO
    Private oEntidades As New clsTablaMAEEN
    Private oProductosXProveedor1 As New clsTablaProductosXProveedor
    ''' <summary>
    ''' SQL text built by LlenaLista and run again in PasaSeleccion to load oProductos, so it
    ''' reflects the last filter applied.
    ''' </summary>
    Private sQry As String = ""
    ''' <summary>
    ''' Same conditions as sQry but without WHERE or UPPER, in the form used as the row filter for
    ''' oBusqueda.Datos.Select.
    ''' </summary>
    Private sNQry As String = ""

    Private Sub btnFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrar.Click
        LlenaLista()
    End Sub

    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        If e.KeyCode = Keys.Enter Then
            LlenaLista()
        End If
    End Sub

    ''' <summary>
    ''' sCriterio starts as " WHERE " and sNCriterio as empty, and each condition added switches
    ''' both to " AND ", so the first condition gets the right joiner in each form. Example: brand X
    ''' only, with blocked products hidden, gives sQry ending in "WHERE MRPR = 'X' AND
    ''' COALESCE(BLOQUEAPR,' ') NOT LIKE 'T'" and sNQry "MRPR = 'X' AND BLOQUEAPR NOT LIKE 'T'".
    ''' </summary>
    Private Sub LlenaLista()
        Dim ListaPalabras As List(Of String)
        ListaPalabras = LibreriasRO.SeparaPalabras(TextBox1.Text.Trim)
        Dim TheConsulta As New ClsConsultaSaldo
        Dim Filas() As DataRow
        Dim sCriterio As String = " WHERE "
        Dim sNCriterio As String = ""
        ' Unticking chkBoxTodos fires its handler, which unchecks every current row before the
        ' list is replaced.
        chkBoxTodos.Checked = False
        sNQry = ""
        sQry = "SELECT  KOPR, NOKOPR, STFI1, STFI2, BLOQUEAPR FROM MAEPR WITH (NOLOCK)"
        If cmbSuperfamilia.SelectedIndex > 0 Then
            sQry &= sCriterio & "FMPR = '" & oHFamilias.KOFM & "'"
            sNQry = sNCriterio & "FMPR = '" & oHFamilias.KOFM & "'"
            sCriterio = " AND "
            sNCriterio = " AND "
        End If
        If cmbFamilia.SelectedIndex > 0 Then
            sQry &= sCriterio & "PFPR = '" & oFamilias.KOPF & "'"
            sNQry &= sNCriterio & "PFPR = '" & oFamilias.KOPF & "'"
            sCriterio = " AND "
            sNCriterio = " AND "
        End If
        If cmbSubFamilia.SelectedIndex > 0 Then
            sQry &= sCriterio & "HFPR = '" & oSFamilias.KOHF & "'"
            sNQry &= sNCriterio & "HFPR = '" & oSFamilias.KOHF & "'"
            sCriterio = " AND "
            sNCriterio = " AND "
        End If
        ' The brand code comes from oMarcas's current record, which cmbMarcas_SelectedIndexChanged
        ' positioned, and is trimmed before use.
        If cmbMarcas.SelectedIndex > 0 Then
            sQry &= sCriterio & "MRPR = '" & oMarcas.KOMR.Trim & "'"
            sNQry &= sNCriterio & "MRPR = '" & oMarcas.KOMR.Trim & "'"
            sCriterio = " AND "
            sNCriterio = " AND "
        End If
        Dim iContador As Integer, iLargo As Integer
        'Esto supone que estamos usando un SQL server
        If TextBox1.Text.Trim <> "" Then

            ' RadioButton1 means the name must start with the text: "TUE" gives NOKOPR LIKE
            ' 'TUE%'. Single quotes are doubled, so D'ORO becomes 'D''ORO%' and stays inside the
            ' literal.
            If RadioButton1.Checked Then
                If sQry.Substring(sQry.Length - 1, 1) = ")" Then
                    sQry &= sCriterio & "UPPER(NOKOPR) LIKE '" & TextBox1.Text.ToUpper.Replace("'", "''") & "%'"
                    sNQry &= sNCriterio & "NOKOPR LIKE '" & TextBox1.Text.ToUpper.Replace("'", "''") & "%'"
                Else
                    sQry &= sCriterio & "UPPER(NOKOPR) LIKE '" & TextBox1.Text.ToUpper.Replace("'", "''") & "%'"
                    sNQry &= sNCriterio & "NOKOPR LIKE '" & TextBox1.Text.ToUpper.Replace("'", "''") & "%'"
                End If
                sCriterio = " AND "
                sNCriterio = " AND "
            Else
                ' Contains mode: if SeparaPalabras yields no words, the whole text must appear
                ' anywhere in the name.
                If ListaPalabras.Count = 0 Then
                    If sQry.Substring(sQry.Length - 1, 1) = ")" Then
                        sQry &= sCriterio & "UPPER(NOKOPR) LIKE '%" & TextBox1.Text.ToUpper.Replace("'", "''") & "%'"
                        sNQry &= sNCriterio & "NOKOPR LIKE '%" & TextBox1.Text.ToUpper.Replace("'", "''") & "%'"
                    Else
                        sQry &= sCriterio & "UPPER(NOKOPR) LIKE '%" & TextBox1.Text.ToUpper.Replace("'", "''") & "%'"
                        sNQry &= sNCriterio & "NOKOPR LIKE '%" & TextBox1.Text.ToUpper.Replace("'", "''") & "%'"
                    End If
                    sCriterio = " AND "
                    sNCriterio = " AND "
                Else
                    ' Each word must appear somewhere in the name, in any order. Words TORNILLO
                    ' and ACERO give NOKOPR LIKE '%TORNILLO%' AND NOKOPR LIKE '%ACERO%'. iLargo is
                    ' the last index, so the loop adds the words after the first.
                    iLargo = ListaPalabras.Count - 1
                    If sQry.Substring(sQry.Length - 1, 1) = ")" Then
                        sQry &= sCriterio & "UPPER(NOKOPR) LIKE '%" & ListaPalabras(0).ToUpper.Replace("'", "''") & "%'"
                        sNQry &= sNCriterio & "NOKOPR LIKE '%" & ListaPalabras(0).ToUpper.Replace("'", "''") & "%'"
                        sCriterio = " AND "
                        sNCriterio = " AND "
                        For iContador = 1 To iLargo
                            sQry &= sCriterio & "UPPER(NOKOPR) LIKE '%" & ListaPalabras(iContador).ToUpper.Replace("'", "''") & "%'"
                            sNQry &= sNCriterio & "NOKOPR LIKE '%" & ListaPalabras(iContador).ToUpper.Replace("'", "''") & "%'"
                        Next
                    Else
                        sQry &= sCriterio & "UPPER(NOKOPR) LIKE '%" & ListaPalabras(0).ToUpper.Replace("'", "''") & "%'"
                        sNQry &= sNCriterio & "NOKOPR LIKE '%" & ListaPalabras(0).ToUpper.Replace("'", "''") & "%'"
                        sCriterio = " AND "
                        sNCriterio = " AND "
                        For iContador = 1 To iLargo
                            sQry &= sCriterio & "UPPER(NOKOPR) LIKE '%" & ListaPalabras(iContador).ToUpper.Replace("'", "''") & "%'"
                            sNQry &= sNCriterio & "NOKOPR LIKE '%" & ListaPalabras(iContador).ToUpper.Replace("'", "''") & "%'"
                        Next
                    End If
                End If

            End If
        End If
        ' Blocked products are hidden unless the box is ticked. In the SQL form, COALESCE makes a
        ' null flag count as not blocked.
        If CHBMostrarBloqueados.Checked = False Then
            sQry &= sCriterio & " COALESCE(BLOQUEAPR,' ') NOT LIKE 'T'"
            sNQry &= sNCriterio & " BLOQUEAPR NOT LIKE 'T'"
        End If
        ListView1.Items.Clear()
        ' Filters the rows already held in oBusqueda rather than querying the database. With no
        ' filter chosen, sNQry is empty.
        Filas = oBusqueda.Datos.Select(sNQry)
        Dim tmp As ListViewItem
        Dim x As DataRow
        For Each x In Filas
            tmp = New ListViewItem
            tmp.Text = x("KOPR")
            tmp.SubItems.Add(x("NOKOPR"))
            ListView1.Items.Add(tmp)
        Next

    End Sub

    Private Sub frmFiltrado_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LlenaCombos()
        ' Any previous selection is shown already checked, so reopening the form keeps it.
        If cSeleccion.Count > 0 Then
            cargaSeleccion()
        End If
        ' LlenaCombos leaves the brand combo at -1. Now that Interno is false, this selects
        ' "<Todas>" and its handler runs.
        cmbMarcas.SelectedIndex = 0
        ' Loads all codes and names; PasaSeleccion later reloads oProductos with sQry.
        oProductos.EjecutaQry("SELECT KOPR,NOKOPR FROM MAEPR")
        TextBox1.Focus()
    End Sub

    Private Sub cargaSeleccion()
        ListView1.Items.Clear()
        Dim seleccion As _Seleccion
        Dim tmp As ListViewItem
        For Each seleccion In cSeleccion
            tmp = New ListViewItem
            tmp.Text = seleccion.Codigo
            tmp.SubItems.Add(seleccion.Descripcion)
            tmp.Checked = True
            ListView1.Items.Add(tmp)
        Next
    End Sub
    ''' <summary>
    ''' Lists only entities of type 'P', after "&lt;Cualquiera&gt;" at index 0. btnAsignarProveedor
    ''' treats any index below 1 as clearing the supplier.
    ''' </summary>
    Private Sub LlenaComboEntidades()
        cmbProveedor.Items.Clear()
        oEntidades.EjecutaQry("Select IDMAEEN, KOEN, NOKOEN FROM MAEEN WITH ( NOLOCK ) WHERE TIEN = 'P'")
        oEntidades.MoveFirst()
        cmbProveedor.Items.Add("<Cualquiera>")
        While Not oEntidades.EOF
            cmbProveedor.Items.Add(oEntidades.NOKOEN)
            oEntidades.MoveNext()
        End While
        cmbProveedor.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Runs with Interno set so the selection handlers ignore the programmatic changes. The match
    ''' mode is restored from the CoincidirInicio key in sArcConf, and a missing key means contains
    ''' mode.
    ''' </summary>
    Private Sub LlenaCombos()
        Dim FM As New cIniArray
        Dim OpcionMostrar As Boolean
        Interno = True
        OpcionMostrar = CBool(FM.IniGet(sArcConf, "General", "CoincidirInicio", "False"))
        If OpcionMostrar Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If
        oSucursales.ConnectionString = sConexion
        oSucursales.EjecutaQry("SELECT KOSU, NOKOSU FROM TABSU WITH ( NOLOCK )")
        oSucursales.MoveFirst()
        cmbSucursales.Items.Clear()
        cmbSucursales.Items.Add("<Todas>")
        While Not oSucursales.EOF
            cmbSucursales.Items.Add(oSucursales.NOKOSU.Trim)

            oSucursales.MoveNext()
        End While
        cmbSucursales.SelectedIndex = 0

        oHFamilias.RecargaDatosTabla()
        oHFamilias.MoveFirst()
        cmbSuperfamilia.Items.Clear()
        cmbSuperfamilia.Items.Add("<Todos>")
        While Not oHFamilias.EOF
            cmbSuperfamilia.Items.Add(oHFamilias.NOKOFM.Trim)
            oHFamilias.MoveNext()
        End While
        cmbSuperfamilia.SelectedIndex = 0
        cmbSubFamilia.Items.Clear()
        cmbFamilia.Items.Clear()
        oMarcas.RecargaDatosTabla()
        oMarcas.MoveFirst()
        cmbMarcas.Items.Clear()
        cmbMarcas.Items.Add("<Todas>")
        While Not oMarcas.EOF
            cmbMarcas.Items.Add(oMarcas.NOKOMR.Trim)
            oMarcas.MoveNext()
        End While
        cmbMarcas.SelectedIndex = 0
        ' Types are shown as "TIDO - NOTIDO"; BuscaDocumento and PasaSeleccion take the first
        ' three characters as the type code.
        oTDocumentos.RecargaDatosTabla()
        oTDocumentos.MoveFirst()
        cmbTipoDocumento.Items.Clear()
        While Not oTDocumentos.EOF
            cmbTipoDocumento.Items.Add(oTDocumentos.TIDO & " - " & oTDocumentos.NOTIDO)
            oTDocumentos.MoveNext()
        End While
        cmbMarcas.SelectedIndex = -1
        LlenaComboEntidades()
        oProductosXProveedor1.RecargaDatosTabla()

        Interno = False
    End Sub

    Private Sub cmbSuperfamilia_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSuperfamilia.SelectedIndexChanged
        If Interno Then Exit Sub
        LlenaComboFamilia()
        ListView1.Items.Clear()
    End Sub
    ''' <summary>
    ''' Positions oHFamilias by the selected name, and its KOFM then drives both the family query
    ''' and LlenaLista. Interno keeps the family and subfamily handlers quiet while they are reset.
    ''' </summary>
    Public Sub LlenaComboFamilia()
        Interno = True
        cmbFamilia.Items.Clear()
        oHFamilias.Buscar(cmbSuperfamilia.SelectedItem, "NOKOFM")
        oFamilias.EjecutaQry("SELECT * FROM TABPF  WITH (NOLOCK) WHERE KOFM = '" & oHFamilias.KOFM & "'")
        oFamilias.MoveFirst()
        cmbFamilia.Items.Add("<Todos>")
        While Not oFamilias.EOF
            cmbFamilia.Items.Add(oFamilias.NOKOPF.Trim)
            oFamilias.MoveNext()
        End While
        cmbSubFamilia.Items.Clear()
        cmbSubFamilia.Items.Add("<Todos>")
        cmbFamilia.SelectedIndex = 0
        cmbSubFamilia.SelectedIndex = 0
        Interno = False
    End Sub

    Private Sub cmbFamilia_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFamilia.SelectedIndexChanged
        If Interno Then Exit Sub
        LlenaComboSubFamilia()
        ListView1.Items.Clear()
    End Sub
    ''' <summary>
    ''' Subfamilies are looked up by both superfamily and family code, each taken from its table
    ''' object's current record.
    ''' </summary>
    Public Sub LlenaComboSubFamilia()
        Interno = True
        oFamilias.Buscar(cmbFamilia.SelectedItem, "NOKOPF")
        oSFamilias.EjecutaQry("SELECT * FROM TABHF WITH (NOLOCK) WHERE KOFM = '" & oHFamilias.KOFM & "' AND KOPF = '" & oFamilias.KOPF & "'")
        oSFamilias.MoveFirst()
        cmbSubFamilia.Items.Clear()
        cmbSubFamilia.Items.Add("<Todos>")
        While Not oSFamilias.EOF
            cmbSubFamilia.Items.Add(oSFamilias.NOKOHF.Trim)
            oSFamilias.MoveNext()
        End While
        cmbSubFamilia.SelectedIndex = 0
        Interno = False
    End Sub

    Private Sub cmbSubFamilia_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSubFamilia.SelectedIndexChanged
        If Interno Then Exit Sub
        ' Only positions oSFamilias for LlenaLista; the list itself is refilled on the next
        ' filter.
        oSFamilias.Buscar(cmbSubFamilia.SelectedItem, "NOKOHF")
        ListView1.Items.Clear()
    End Sub

    Private Sub TextBox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        If e.KeyCode = Keys.Enter Then

            e.Handled = True
            BuscaDocumento()
        End If
    End Sub

    ''' <summary>
    ''' Loads the lines of the document given by the selected type and the number in TextBox2 and
    ''' lists their products. A type must be selected, since its first three characters are taken.
    ''' </summary>
    Private Sub BuscaDocumento()
        Me.Cursor = Cursors.WaitCursor
        oDetalleDoc.ForzarResume = True
        ' A number shorter than 10 characters is passed through CorrigeNDocumentoRandom, and the
        ' result replaces the text shown.
        If TextBox2.TextLength < 10 Then
            TextBox2.Text = CorrigeNDocumentoRandom(TextBox2.Text)
        End If
        oDetalleDoc.RecargaDatosTabla(cmbTipoDocumento.Text.Substring(0, 3), TextBox2.Text)
        oDetalleDoc.MoveFirst()
        ' The branch combo follows the branch of the document's first line.
        SeleccionaSucursal(oDetalleDoc.SULIDO.Trim)
        ListView1.Items.Clear()
        Dim tmp As ListViewItem
        While Not oDetalleDoc.EOF
            tmp = New ListViewItem
            tmp.Text = oDetalleDoc.KOPRCT
            tmp.SubItems.Add(oDetalleDoc.NOKOPR)
            ' The line quantity is kept as text in Tag; PasaSeleccion turns it back into a number
            ' for Pedido with CDbl.
            tmp.Tag = oDetalleDoc.CAPRCO1.ToString
            ListView1.Items.Add(tmp)
            oDetalleDoc.MoveNext()
        End While
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Compares trimmed names. If no entry matches, the current selection is left unchanged.
    ''' </summary>
    Private Sub SeleccionaSucursal(ByVal sCodigo As String)
        oSucursales.Buscar(sCodigo, "KOSU")
        Dim i As Integer = 0
        Dim s As String
        For Each s In cmbSucursales.Items
            If s.Trim = oSucursales.NOKOSU.Trim Then
                cmbSucursales.SelectedIndex = i
                Exit Sub
            End If
            i += 1
        Next
    End Sub

    Private Sub btnTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTodos.Click
        Dim tmp As ListViewItem
        For Each tmp In ListView1.Items
            tmp.Checked = True
        Next
    End Sub

    Private Sub btnNinguno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNinguno.Click
        Dim tmp As ListViewItem
        For Each tmp In ListView1.Items
            tmp.Checked = False
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds cSeleccion from the checked rows and closes the form.
    ''' </summary>
    Private Sub PasaSeleccion()
        Dim Seleccion As _Seleccion
        Dim tmp As ListViewItem
        Dim oMaeStock As New clsTablaMAEST
        cSeleccion.Clear()
        ' For all branches, stock comes from the product record and the document reference is kept
        ' if a type is selected. For a specific branch, only its code is stored and the product
        ' stock is not copied.
        If cmbSucursales.Text = "<Todas>" Then
            If cmbTipoDocumento.SelectedIndex > -1 Then
                Documento = cmbTipoDocumento.Text.Substring(0, 3) & TextBox2.Text
            Else
                Documento = ""
            End If
            SucursalSeleccionada = ""
            oProductos.EjecutaQry(sQry)
        Else
            oSucursales.Buscar(cmbSucursales.Text, "NOKOSU")
            SucursalSeleccionada = oSucursales.KOSU.Trim
            oMaeStock.Sucursal = SucursalSeleccionada
            oProductos.EjecutaQry(sQry)
            oMaeStock.EjecutaQry("SELECT KOSU, KOBO, KOPR, STFI1, STDV1, STOCNV1, STFI2, STDV2, STOCNV2 FROM MAEST WITH ( NOLOCK ) WHERE KOSU = '" & SucursalSeleccionada & "'")
        End If
        ' When nothing is ticked, ticking chkBoxTodos checks every row through its handler, so all
        ' listed products are passed.
        If ListView1.Items.Count > 0 And ListView1.CheckedItems.Count = 0 Then
            chkBoxTodos.Checked = True
            For Each tmp In ListView1.CheckedItems
                tmp.Checked = True
            Next
        End If
        For Each tmp In ListView1.CheckedItems
            Seleccion = New _Seleccion
            Seleccion.Codigo = tmp.Text
            Seleccion.Descripcion = tmp.SubItems(1).Text.Trim
            ' Moves oProductos to this code within the rows sQry returned; the stock and blocked
            ' values read below come from that record.
            oProductos.Buscar(Seleccion.Codigo, "KOPR")
            If SucursalSeleccionada = "" Then
                If Documento <> "" Then
                    Seleccion.Documento = Documento
                    Seleccion.Pedido = CDbl(tmp.Tag)
                End If

                Seleccion.Stock1 = oProductos.STFI1
                Seleccion.Stock2 = oProductos.STFI2
            End If
            Seleccion.Bloqueado = oProductos.BLOQUEAPR
            ' Entries are keyed by product code.
            cSeleccion.Add(Seleccion, Seleccion.Codigo)

        Next
        Me.Close()
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Cursor = Cursors.WaitCursor
        PasaSeleccion()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Emptying cSeleccion leaves the caller with no selection.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        cSeleccion.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the match mode for the next load. LlenaCombos setting the radio buttons also triggers
    ''' this write.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Dim FM As New cIniArray
        FM.IniWrite(sArcConf, "General", "CoincidirInicio", RadioButton1.Checked.ToString)
    End Sub

    Private Sub cmbMarcas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMarcas.SelectedIndexChanged
        If Interno Then Exit Sub
        oMarcas.Buscar(cmbMarcas.Text, "NOKOMR")
    End Sub

    Private Sub chkBoxTodos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBoxTodos.CheckedChanged
        Dim tmp As ListViewItem
        If chkBoxTodos.Checked Then
            For Each tmp In ListView1.Items
                tmp.Checked = True
            Next
        Else
            For Each tmp In ListView1.Items
                tmp.Checked = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Filters live once the text has three or more characters; Enter and the filter button also
    ''' run LlenaLista.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If TextBox1.Text.Length > 2 Then
            LlenaLista()
        End If
    End Sub

    ''' <summary>
    ''' Writes the chosen supplier code into PROVEEDOR of every checked product after the user
    ''' confirms.
    ''' </summary>
    Private Sub btnAsignarProveedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAsignarProveedor.Click
        Dim tmp As ListViewItem
        If ListView1.CheckedItems.Count = 0 Then
            MsgBox("Primero debe seleccionar al menos un Producto", MsgBoxStyle.Exclamation, "Asociar Proveedores")
            Exit Sub
        End If
        If MsgBox("¿Está seguro de querer asociar estos productos al Proveedor " & cmbProveedor.Text.Trim & "?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Asociar Proveedores") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Index 0 ("<Cualquiera>") or no selection clears PROVEEDOR instead of setting it.
        If cmbProveedor.SelectedIndex < 1 Then
            For Each tmp In ListView1.CheckedItems
                oBusqueda.EjecutaQry("UPDATE MAEPR SET PROVEEDOR='' WHERE KOPR='" & tmp.Text.Replace("'", "''") & "'")
            Next
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        For Each tmp In ListView1.CheckedItems
            ' The supplier code comes from oEntidades's current record, which
            ' cmbProveedor_SelectedIndexChanged positioned by name.
            oBusqueda.EjecutaQry("UPDATE MAEPR SET PROVEEDOR='" & oEntidades.KOEN.Trim.Replace("'", "''") & "' WHERE KOPR='" & tmp.Text.Replace("'", "''") & "'")
        Next
        ' Reloads oBusqueda with the columns LlenaLista filters on, mapping a null BLOQUEAPR to '
        ' ', so later filtering sees the updated data.
        oBusqueda.EjecutaQry("SELECT KOPR,NOKOPR,STFI1,STFI2,COALESCE(BLOQUEAPR,' ') AS BLOQUEAPR,FMPR,PFPR,HFPR,MRPR FROM MAEPR WITH (NOLOCK)")
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmbProveedor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProveedor.SelectedIndexChanged
        oEntidades.Buscar(cmbProveedor.Text, "NOKOEN")
    End Sub

    ''' <summary>
    ''' Setting the superfamily back to index 0 runs its handler, which resets the family and
    ''' subfamily combos.
    ''' </summary>
    Private Sub BtnLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLimpiar.Click
        TextBox1.Text = ""
        TextBox2.Text = ""
        cmbSuperfamilia.SelectedIndex = 0
        cmbMarcas.SelectedIndex = 0
        cmbProveedor.SelectedIndex = 0
        cmbSucursales.SelectedIndex = 0
        cSeleccion.Clear()
        ListView1.Items.Clear()
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
End Class
