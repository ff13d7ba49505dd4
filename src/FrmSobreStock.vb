''' <summary>
''' Lists products whose stock covers many months of recent sales, per branch, and values the part
''' of that stock above a chosen number of months. Listar runs one SQL query over a sales window of
''' Muestra months and loads the result into Analisis. Filtrar then rebuilds DataGridView1 from
''' Analisis.Datos using the family, brand, branch, text and minimum-months choices, and
''' MuestraResumen totals the grid into the single row of DataGridView2. The branch, sample length
''' and minimum-months choices are read from and written back to the SobreStock section of the
''' sArcConf INI file. The Iniciando flag blocks filtering until Load finishes, and the Interno flag
''' blocks it while combos are being reset. Averages can be recalculated for one row or for all rows
''' by discounting stock-out days, and the grid can be exported to Excel.
''' </summary>
Public Class FrmSobreStock

    Dim Analisis As New clsTablaQUERYMESESSTOCK With {.ConnectionString = sConexion}
    Dim oSucursales As New clsTablaTABSU With {.ConnectionString = sConexion}
    Dim Muestra As Int32
    Dim MesesFiltro As Int32
    Dim Sucursal As String
    Dim Iniciando As Boolean = True
    Dim oSuperFamilia As New clsTablaTABFM With {.ConnectionString = sConexion}
    Dim oFamilia As New clsTablaTABPF With {.ConnectionString = sConexion}
    Dim oSubFamilia As New clsTablaTABHF With {.ConnectionString = sConexion}
    Dim oMarcas As New clsTablaTABMR With {.ConnectionString = sConexion}
    Dim SeleccionMenu As New _Seleccion

    Private Sub FrmSobreStock_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Inicializa()
        ' Iniciando is cleared only after Inicializa, so the SelectedIndexChanged events raised
        ' while the combos are filled make Listar and Filtrar return at once instead of running on
        ' an empty Analisis.
        Iniciando = False
    End Sub

    Private Sub Inicializa()
        Dim ArchivoIni As New cIniArray
        ' This creates the one summary row that MuestraResumen always writes to as Rows(0).
        ' Without it that method would fail on its first call.
        DataGridView2.Rows.Add()
        ' Muestra is the length of the sales window in months, with a default of 12. MesesFiltro
        ' is a CmbMeses index, with a default of 3. Sucursal is a branch code, and an empty value
        ' matches no branch, so "<Todas>" stays selected.
        Muestra = ArchivoIni.IniGet(sArcConf, "SobreStock", "MesesMuestra", "12")
        MesesFiltro = ArchivoIni.IniGet(sArcConf, "SobreStock", "MesesFiltro", "3")
        Sucursal = ArchivoIni.IniGet(sArcConf, "SobreStock", "Sucursal", "")

        LlenaCombos()

        ' Only 3, 6, 9, 12 and 18 map to an entry of ComboBox2, and any other stored value leaves
        ' the combo unselected. Selecting an entry raises ComboBox2_SelectedIndexChanged, which
        ' writes the same value back to the INI file.
        Select Case Muestra
            Case 3
                ComboBox2.SelectedIndex = 0
            Case 6
                ComboBox2.SelectedIndex = 1
            Case 9
                ComboBox2.SelectedIndex = 2
            Case 12
                ComboBox2.SelectedIndex = 3
            Case 18
                ComboBox2.SelectedIndex = 4
        End Select


        ' The index is used directly as a month count, because Filtrar compares MESES against
        ' CmbMeses.Tag, which is set to this index. A stored value of 3 keeps products with at
        ' least 3 months of stock.
        CmbMeses.SelectedIndex = MesesFiltro

    End Sub

    ''' <summary>
    ''' Branches are read from TABSU, and the super-family and brand tables are reloaded. The family
    ''' and sub-family combos get only "&lt;Todas&gt;" here, because they are filled later from the
    ''' cached oFamilia and oSubFamilia data once a parent is chosen.
    ''' </summary>
    Private Sub LlenaCombos()
        Dim i As Int32 = 0
        oSucursales.EjecutaQry("SELECT KOSU, NOKOSU FROM TABSU WITH ( NOLOCK )")
        oSucursales.MoveFirst()
        CmbSucursales.Items.Clear()
        CmbSucursales.Items.Add("<Todas>")
        Do While Not oSucursales.EOF
            CmbSucursales.Items.Add(oSucursales.NOKOSU.Trim)
            If oSucursales.KOSU.Trim = Sucursal Then
                ' Indice is offset by one because "<Todas>" takes slot 0. If no code matches the
                ' saved Sucursal, i stays 0 and every branch is shown.
                i = oSucursales.Indice + 1
            End If
            oSucursales.MoveNext()
        Loop
        ' Setting the index raises CmbSucursales_SelectedIndexChanged, which sets the Tag to the
        ' branch code that Listar and Filtrar use.
        CmbSucursales.SelectedIndex = i

        oSuperFamilia.RecargaDatosTabla()
        oSuperFamilia.MoveFirst()
        CmbSuperfamilia.Items.Clear()
        CmbSuperfamilia.Items.Add("<Todas>")
        Do While Not oSuperFamilia.EOF

            CmbSuperfamilia.Items.Add(oSuperFamilia.NOKOFM)

            oSuperFamilia.MoveNext()
        Loop


        CmbSuperfamilia.SelectedIndex = 0
        oFamilia.RecargaDatosTabla()
        oFamilia.MoveFirst()
        CmbFamilia.Items.Clear()
        CmbFamilia.Items.Add("<Todas>")
        CmbFamilia.SelectedIndex = 0

        oSubFamilia.RecargaDatosTabla()
        oSubFamilia.MoveFirst()
        CmbSubFamilia.Items.Clear()
        CmbSubFamilia.Items.Add("<Todas>")
        CmbSubFamilia.SelectedIndex = 0

        oMarcas.RecargaDatosTabla()
        oMarcas.MoveFirst()
        ' Unlike the other combos, this one is not cleared first, so each call to LlenaCombos
        ' appends to the items already there.
        CmbMarca.Items.Add("<Todas>")
        Do While Not oMarcas.EOF
            CmbMarca.Items.Add(oMarcas.NOKOMR.Trim)
            oMarcas.MoveNext()
        Loop
        CmbMarca.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the family list from the cached oFamilia rows whose KOFM equals the super-family
    ''' code in CmbSuperfamilia.Tag. When no super-family is chosen, the list keeps only
    ''' "&lt;Todas&gt;".
    ''' </summary>
    Private Sub LlenaComboFamilia()

        CmbFamilia.Items.Clear()
        CmbFamilia.Items.Add("<Todas>")

        If CmbSuperfamilia.SelectedIndex > 0 Then
            oFamilia.MoveFirst()
            Do While Not oFamilia.EOF
                If oFamilia.KOFM = CmbSuperfamilia.Tag Then
                    CmbFamilia.Items.Add(oFamilia.NOKOPF)
                End If
                oFamilia.MoveNext()
            Loop

        End If

        ' Resetting to "<Todas>" raises CmbFamilia_SelectedIndexChanged, which in turn rebuilds
        ' the sub-family list.
        CmbFamilia.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' A sub-family is listed only when both its KOFM and its KOPF match the codes kept in the Tags
    ''' of the super-family and family combos, because a family code by itself may repeat under
    ''' different super-families.
    ''' </summary>
    Private Sub LlenaComboSubFamilia()

        CmbSubFamilia.Items.Clear()
        CmbSubFamilia.Items.Add("<Todas>")

        If CmbFamilia.SelectedIndex > 0 Then
            oSubFamilia.MoveFirst()
            Do While Not oSubFamilia.EOF
                If oSubFamilia.KOFM = CmbSuperfamilia.Tag And oSubFamilia.KOPF = CmbFamilia.Tag Then
                    CmbSubFamilia.Items.Add(oSubFamilia.NOKOHF.Trim)
                End If
                oSubFamilia.MoveNext()
            Loop

        End If

        CmbSubFamilia.SelectedIndex = 0

    End Sub

    Private Sub CmbSucursales_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbSucursales.SelectedIndexChanged
        Dim Ini As New cIniArray
        If CmbSucursales.SelectedIndex < 0 Then Exit Sub
        ' "<Todas>" clears the Tag so that Filtrar adds no branch condition. The Sucursal field is
        ' left as it was, so the INI keeps the last specific branch chosen.
        If CmbSucursales.SelectedIndex = 0 Then
            CmbSucursales.Tag = ""
        Else
            ' The combo holds names, so the code is found by searching NOKOSU for the displayed
            ' text.
            oSucursales.Buscar(CmbSucursales.Text, "NOKOSU")
            CmbSucursales.Tag = oSucursales.KOSU.Trim
            Sucursal = CmbSucursales.Tag
        End If

        Ini.IniWrite(sArcConf, "SobreStock", "Sucursal", Sucursal)

        Filtrar()
        MuestraResumen()

    End Sub

    Private Sub BtnCerrar_Click(sender As System.Object, e As System.EventArgs) Handles BtnCerrar.Click
        Me.Close()
    End Sub

    Private Sub BtnListar_Click(sender As System.Object, e As System.EventArgs) Handles BtnListar.Click
        Listar()
    End Sub

    ''' <summary>
    ''' This needs a prior Load, because Iniciando makes it return at once while the form is still
    ''' opening.
    ''' </summary>
    Private Sub Listar()
        If Iniciando Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        ' Resetting these combos raises their handlers, which run Filtrar on the previous Analisis
        ' data before the new query replaces it.
        CmbSuperfamilia.SelectedIndex = 0
        CmbMarca.SelectedIndex = 0

        DataGridView1.Rows.Clear()

        ' Both queries are the same except that the second adds RESULTADO.KOSU=@SUCURSAL. The
        ' branch Tag has its quotes doubled before it is placed in the SQL text. Sales are the sum
        ' of CAPRCO1 for BLV and FCV documents over the last Muestra months. MEDIA is those sales
        ' divided by Muestra, and MESES is stock divided by MEDIA. VALOR is stock times PP01UD
        ' from the price list named by the last three characters of TablaCompras. Only rows with
        ' sales and stock above zero are kept, which is why Filtrar can divide by STFI1.
        If CmbSucursales.SelectedIndex = 0 Then
            Analisis.EjecutaQry("DECLARE @SUCURSAL NVARCHAR(3), @FINI DATE, @FFIN DATE,@MESES INT SET @SUCURSAL='" & Replace(CStr(CmbSucursales.Tag), "'", "''") & "' SET @MESES=" & Muestra.ToString & " SET @FFIN=GETDATE() SET @FINI=DATEADD(MONTH,(@MESES*-1), @FFIN) SELECT RESULTADO.KOSU, RESULTADO.KOPR,RESULTADO.NOKOPR,RESULTADO.STFI1,RESULTADO.VENTA,RESULTADO.MEDIA,(SELECT CASE RESULTADO.MEDIA WHEN 0 THEN 0 ELSE (RESULTADO.STFI1/RESULTADO.MEDIA) END) AS MESES, (P.PP01UD*RESULTADO.STFI1) AS VALOR, SUPERFAMILIA, FAMILIA, SUBFAMILIA, MARCA, 0 AS VALORSOBRESTOCK FROM (SELECT KOSU, KOPR, NOKOPR, STFI1, VENTA, VENTA/@MESES AS MEDIA, (SELECT FMPR FROM MAEPR WHERE KOPR=R.KOPR) AS SUPERFAMILIA, (SELECT PFPR FROM MAEPR WHERE KOPR=R.KOPR) AS FAMILIA, (SELECT HFPR FROM MAEPR WHERE KOPR=R.KOPR) AS SUBFAMILIA, (SELECT MRPR FROM MAEPR WHERE KOPR=R.KOPR) AS MARCA FROM(SELECT M.KOPR, M.NOKOPR, S.STFI1, S.KOSU, (SELECT COALESCE(SUM(CAPRCO1),0) FROM MAEDDO WHERE KOPRCT=M.KOPR AND MAEDDO.FEEMLI BETWEEN @FINI AND @FFIN AND MAEDDO.TIDO IN('BLV','FCV') AND MAEDDO.SULIDO=S.KOSU) AS VENTA FROM MAEST AS S, MAEPR AS M WITH (NOLOCK) WHERE M.KOPR=S.KOPR AND M.TIPR IN('FPN') AND COALESCE(M.BLOQUEAPR,' ') != 'T') AS R) AS RESULTADO, TABPRE AS P WHERE P.KOPR=RESULTADO.KOPR AND P.KOLT='" & TablaCompras.Substring(TablaCompras.Length - 3) & "' AND RESULTADO.VENTA >0 AND RESULTADO.STFI1 > 0 ORDER BY MESES DESC")
        Else
            Analisis.EjecutaQry("DECLARE @SUCURSAL NVARCHAR(3), @FINI DATE, @FFIN DATE,@MESES INT SET @SUCURSAL='" & Replace(CStr(CmbSucursales.Tag), "'", "''") & "' SET @MESES=" & Muestra.ToString & " SET @FFIN=GETDATE() SET @FINI=DATEADD(MONTH,(@MESES*-1), @FFIN) SELECT RESULTADO.KOSU, RESULTADO.KOPR,RESULTADO.NOKOPR,RESULTADO.STFI1,RESULTADO.VENTA,RESULTADO.MEDIA,(SELECT CASE RESULTADO.MEDIA WHEN 0 THEN 0 ELSE (RESULTADO.STFI1/RESULTADO.MEDIA) END) AS MESES, (P.PP01UD*RESULTADO.STFI1) AS VALOR, SUPERFAMILIA, FAMILIA, SUBFAMILIA, MARCA, 0 AS VALORSOBRESTOCK FROM (SELECT KOSU, KOPR, NOKOPR, STFI1, VENTA, VENTA/@MESES AS MEDIA, (SELECT FMPR FROM MAEPR WHERE KOPR=R.KOPR) AS SUPERFAMILIA, (SELECT PFPR FROM MAEPR WHERE KOPR=R.KOPR) AS FAMILIA, (SELECT HFPR FROM MAEPR WHERE KOPR=R.KOPR) AS SUBFAMILIA, (SELECT MRPR FROM MAEPR WHERE KOPR=R.KOPR) AS MARCA FROM(SELECT M.KOPR, M.NOKOPR, S.STFI1, S.KOSU, (SELECT COALESCE(SUM(CAPRCO1),0) FROM MAEDDO WHERE KOPRCT=M.KOPR AND MAEDDO.FEEMLI BETWEEN @FINI AND @FFIN AND MAEDDO.TIDO IN('BLV','FCV') AND MAEDDO.SULIDO=S.KOSU) AS VENTA FROM MAEST AS S, MAEPR AS M WITH (NOLOCK) WHERE M.KOPR=S.KOPR AND M.TIPR IN('FPN') AND COALESCE(M.BLOQUEAPR,' ') != 'T') AS R) AS RESULTADO, TABPRE AS P WHERE P.KOPR=RESULTADO.KOPR AND P.KOLT='" & TablaCompras.Substring(TablaCompras.Length - 3) & "' AND RESULTADO.KOSU=@SUCURSAL AND RESULTADO.VENTA >0 AND RESULTADO.STFI1 > 0 ORDER BY MESES DESC")
        End If

        ' Filtrar reads Analisis.Datos, and the summary is recomputed from the grid it rebuilds.
        Analisis.MoveFirst()
        Filtrar()
        MuestraResumen()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Counts the stock-out days of one product at one branch over the last Meses months up to
    ''' today, as returned by DiasQuiebre. A negative result is returned as 0, so the recalculated
    ''' average never uses more than Meses times 30 days.
    ''' </summary>
    Public Function CalculaQuiebre(ByVal Meses As Integer, ByVal Sucursal As String, ByVal Codigo As String) As Integer
        Dim TraeSaldo As New clsTablaQUERYConsultaSaldo With {.ConnectionString = sConexion}
        Dim FechaInicio As DateTime
        Dim Resultado As Integer
        FechaInicio = DateAdd(DateInterval.Month, Meses * -1, Today)
        With TraeSaldo
            .FechaFinal = Today
            .Sucursal = Sucursal
            .CodigoProducto = Codigo
            .RecargaDatosTabla()
            .FechaInicial = FechaInicio
            .FechaFinal = Today
            Resultado = TraeSaldo.DiasQuiebre(FechaInicio, Today)
            If Resultado < 0 Then
                Resultado = 0
            End If
        End With
        Return Resultado
    End Function

    ''' <summary>
    ''' Only Muestra and the INI value are updated here. The new window length takes effect on the
    ''' next Listar and on the next average recalculation, and the rows already listed are not
    ''' changed.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim Ini As New cIniArray

        Select Case ComboBox2.SelectedIndex
            Case 0
                ComboBox2.Tag = 3
            Case 1
                ComboBox2.Tag = 6
            Case 2
                ComboBox2.Tag = 9
            Case 3
                ComboBox2.Tag = 12
            Case 4
                ComboBox2.Tag = 18
        End Select

        Muestra = ComboBox2.Tag

        Ini.IniWrite(sArcConf, "SobreStock", "MesesMuestra", Muestra.ToString)

    End Sub

    Private Sub CmbMeses_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbMeses.SelectedIndexChanged
        Dim Ini As New cIniArray
        ' Filtrar compares MESES against this Tag, which holds the index itself, so selecting
        ' index 6 keeps only products with six or more months of stock.
        CmbMeses.Tag = CmbMeses.SelectedIndex
        MesesFiltro = CmbMeses.Tag
        Ini.IniWrite(sArcConf, "SobreStock", "MesesFiltro", MesesFiltro.ToString)
        Filtrar()
        MuestraResumen()
    End Sub

    Private Sub DataGridView1_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

    End Sub

    ''' <summary>
    ''' Filtrar clears the grid before refilling it, and this handler keeps the totals in step with
    ''' each removal.
    ''' </summary>
    Private Sub DataGridView1_RowsRemoved(sender As System.Object, e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
        MuestraResumen()
    End Sub

    ''' <summary>
    ''' Valor in the grid holds VALOR minus the overstock value, so SubTotal adds back up to the
    ''' total stock value. For example, rows of 150 plus 350 and 200 plus 0 give 350, 350 and a
    ''' SubTotal of 700.
    ''' </summary>
    Private Sub MuestraResumen()
        Dim ValorTotal As Double = 0
        Dim ValorSobreStock As Double = 0
        Dim SubTotal As Double = 0

        For Each Fila As DataGridViewRow In DataGridView1.Rows
            ValorTotal += Fila.Cells("Valor").Value
            ValorSobreStock += Fila.Cells("ValorSobreStock").Value
        Next

        SubTotal = ValorTotal + ValorSobreStock

        ' Cell 2 of the summary row shows the row count with thousands separators and no decimals.
        DataGridView2.Rows(0).Cells(2).Value = "PRODUCTOS: " & FormatNumber(DataGridView1.Rows.Count, 0, True)
        DataGridView2.Rows(0).Cells("ValorResumen").Value = ValorTotal
        DataGridView2.Rows(0).Cells("SobreStockResumen").Value = ValorSobreStock
        DataGridView2.Rows(0).Cells("ValorTotalResumen").Value = SubTotal


    End Sub

    Private Sub CmbSuperfamilia_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbSuperfamilia.SelectedIndexChanged

        ' The Tag is updated only for a real super-family, so "<Todas>" leaves the previous code
        ' in the Tag. Filtrar ignores that code when the index is 0.
        If CmbSuperfamilia.SelectedIndex > 0 Then
            oSuperFamilia.Buscar(CmbSuperfamilia.Text, "NOKOFM")
            CmbSuperfamilia.Tag = oSuperFamilia.KOFM
        End If
        ' Interno is true while LlenaComboFamilia resets CmbFamilia, so the Filtrar call made by
        ' the family handler returns early. This handler then filters only once.
        Interno = True
        LlenaComboFamilia()
        Interno = False
        If Interno Then Exit Sub
        Filtrar()
        MuestraResumen()
    End Sub

    Private Sub FiltraFamilia()

        If CmbSuperfamilia.SelectedIndex = 0 Then
            CmbFamilia.Items.Clear()
            CmbFamilia.Items.Add("<Todas>")
            CmbFamilia.SelectedIndex = 0
            Analisis.MoveFirst()
            DataGridView1.Rows.Clear()

            Do While Not Analisis.EOF
                If Analisis.MESES >= CmbMeses.Tag Then
                    DataGridView1.Rows.Add(Analisis.KOPR, Analisis.NOKOPR, Analisis.STFI1, Analisis.VENTA, Analisis.MEDIA, Analisis.MESES, Analisis.VALOR, Analisis.SUPERFAMILIA, Analisis.FAMILIA)
                End If
                Analisis.MoveNext()
            Loop
        Else


            Dim aFiltro() As DataRow = Analisis.Datos.Select("SUPERFAMILIA='" & CmbSuperfamilia.Tag & "'")
            DataGridView1.Rows.Clear()

            For Each Fila As DataRow In aFiltro
                If Fila("MESES") >= CmbMeses.Tag Then
                    DataGridView1.Rows.Add(Fila("KOPR"), Fila("NOKOPR"), Fila("STFI1"), Fila("VENTA"), Fila("MEDIA"), Fila("MESES"), Fila("VALOR"), Fila("SUPERFAMILIA"), Fila("FAMILIA"))
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Builds a DataTable.Select expression from the current choices and rebuilds the grid from the
    ''' rows it matches. It returns without changes during Load, while Interno is set, or before any
    ''' data has been listed.
    ''' </summary>
    Private Sub Filtrar()
        If Iniciando Then Exit Sub
        If Interno Then Exit Sub
        If Analisis.Count = 0 Then Exit Sub

        BtnListar.Enabled = False

        Dim aFiltro() As DataRow
        Dim Filtro As String = ""
        Dim LConector As String = ""

        Dim ValorStockMeses As Double
        Dim Palabras As List(Of String)
        Dim Palabra As String
        Dim Fila As DataRow

        ' Family and sub-family conditions are added only under a chosen super-family, so a
        ' leftover family Tag is ignored when the super-family is "<Todas>".
        If CmbSuperfamilia.SelectedIndex = 0 Then
            Filtro = ""
        Else
            If CmbSuperfamilia.SelectedIndex > 0 Then
                Filtro = "SUPERFAMILIA='" & CmbSuperfamilia.Tag & "'"
                LConector = " AND "
            End If

            If CmbFamilia.SelectedIndex > 0 Then
                Filtro = Filtro & LConector & "FAMILIA='" & CmbFamilia.Tag & "'"
                LConector = " AND "
            End If

            If CmbSubFamilia.SelectedIndex > 0 Then
                Filtro = Filtro & LConector & "SUBFAMILIA='" & CmbSubFamilia.Tag & "'"
                LConector = " AND "
            End If

        End If

        If CmbSucursales.Tag <> "" Then
            Filtro = Filtro & LConector & "KOSU = '" & CmbSucursales.Tag & "'"
            LConector = " AND "
        End If

        If CmbMarca.Tag <> "" Then
            Filtro = Filtro & LConector & "MARCA = '" & CmbMarca.Tag & "'"
            LConector = " AND "
        End If

        ' Each word must appear somewhere in NOKOPR because the conditions are joined with AND.
        ' Text of three characters or fewer adds no condition, which matches
        ' TxtFiltro_TextChanged.
        If TxtFiltro.Text.Length > 3 Then
            Palabras = LibreriasRO.SeparaPalabras(TxtFiltro.Text)
            For Each Palabra In Palabras
                Filtro = Filtro & LConector & " NOKOPR LIKE '%" & Replace(Palabra, "'", "''") & "%'"
                LConector = " AND "
            Next
        End If


        ' An empty Filtro matches every row of Analisis.Datos.
        aFiltro = Analisis.Datos.Select(Filtro)
        DataGridView1.Rows.Clear()

        For Each Fila In aFiltro
            ' The excess is the stock above the chosen months of average sales, valued at the unit
            ' value VALOR / STFI1. For example, with STFI1 100, MEDIA 10, index 3 and VALOR 500,
            ' the result is (100 - 30) * 5 = 350. A negative result means no excess and is clamped
            ' to 0.
            ValorStockMeses = (Fila("STFI1") - (CmbMeses.SelectedIndex * Fila("MEDIA"))) * (Fila("VALOR") / Fila("STFI1"))
            If ValorStockMeses < 0 Then ValorStockMeses = 0
            If Fila("MESES") >= CmbMeses.Tag Then
                ' The column order matters elsewhere: Cells(0) is KOSU and Cells(1) is KOPR, which
                ' the recalculation and double-click handlers read by position. The Valor column
                ' gets VALOR minus the excess, and the last column keeps the full VALOR.
                DataGridView1.Rows.Add(Fila("KOSU"), Fila("KOPR"), Fila("NOKOPR"), Fila("STFI1"), Fila("VENTA"), Fila("MEDIA"), Fila("MESES"), Fila("VALOR") - ValorStockMeses, Fila("SUPERFAMILIA"), Fila("FAMILIA"), Fila("SUBFAMILIA"), ValorStockMeses, Fila("VALOR"))
            End If
        Next

        ' Clearing and re-adding rows loses the user's sort, so any sort column and direction are
        ' applied again.
        If Not IsNothing(DataGridView1.SortedColumn) Then
            If DataGridView1.SortOrder = SortOrder.Ascending Then
                DataGridView1.Sort(DataGridView1.SortedColumn, System.ComponentModel.ListSortDirection.Ascending)
            ElseIf DataGridView1.SortOrder = SortOrder.Descending Then
                DataGridView1.Sort(DataGridView1.SortedColumn, System.ComponentModel.ListSortDirection.Descending)
            End If
        End If

        BtnListar.Enabled = True

    End Sub

    ''' <summary>
    ''' This does nothing while Iniciando is set. Otherwise the family code is found by name within
    ''' the current super-family, and the first match is used.
    ''' </summary>
    Private Sub CmbFamilia_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbFamilia.SelectedIndexChanged
        If Iniciando Then Exit Sub
        Dim aGetSubFamilia() As DataRow

        If CmbFamilia.SelectedIndex > 0 Then
            ' The name and the super-family code are placed in the expression unescaped. A family
            ' name with a quote, or with no match, makes this lookup fail.
            aGetSubFamilia = oFamilia.Datos.Select("NOKOPF = '" & CmbFamilia.Text & "' AND KOFM = '" & CmbSuperfamilia.Tag.ToString.Trim & "' ")
            CmbFamilia.Tag = aGetSubFamilia(0)("KOPF")
        End If

        LlenaComboSubFamilia()

        Filtrar()
        MuestraResumen()
    End Sub

    ''' <summary>
    ''' Opens a new Excel workbook, writes a title, a header row at row 5 and one row per grid row
    ''' from row 6, and then shows Excel to the user without saving.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As System.Object, e As System.EventArgs) Handles BtnExportar.Click

        Dim ExcelApp As New Microsoft.Office.Interop.Excel.Application
        Dim ExcelBook As Microsoft.Office.Interop.Excel.Workbook
        Dim ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim Fila As Integer
        Dim Row As DataGridViewRow

        Fila = 5

        ExcelBook = ExcelApp.Workbooks.Add
        ExcelWorksheet = ExcelBook.Worksheets(1)

        ExcelWorksheet.Range("A1").ColumnWidth = 4
        ExcelWorksheet.Range("B1").ColumnWidth = 18
        ExcelWorksheet.Range("C1").ColumnWidth = 45

        ' The title uses the displayed branch name, so "<Todas>" appears as text when all branches
        ' are listed.
        ExcelWorksheet.Range("B2").Value = "ANALISIS DE STOCK SUCURSAL " & CmbSucursales.Text.Trim & " AL " & FormatDateTime(Today, DateFormat.ShortDate)
        ExcelWorksheet.Range("B2").Font.Size = 16
        ExcelWorksheet.Range("B3").Value = "DISTRIBUIDORA EJEMPLO LTDA"

        ExcelWorksheet.Range("B2:B3").Font.Bold = True
        ExcelWorksheet.Range("I1").ColumnWidth = 13.43

        ExcelWorksheet.Range("B" & Fila.ToString).Value = "CODIGO"
        ExcelWorksheet.Range("C" & Fila.ToString).Value = "DESCRIPCION"
        ExcelWorksheet.Range("D" & Fila.ToString).Value = "STOCK"
        ExcelWorksheet.Range("E" & Fila.ToString).Value = "VENTA"
        ExcelWorksheet.Range("F" & Fila.ToString).Value = "MEDIA"
        ExcelWorksheet.Range("G" & Fila.ToString).Value = "MESES"
        ExcelWorksheet.Range("H" & Fila.ToString).Value = "VALOR"
        ExcelWorksheet.Range("I" & Fila.ToString).Value = "VALOR SOBRESTOCK"
        ExcelWorksheet.Range("J" & Fila.ToString).Value = "VALOR TOTAL"
        ExcelWorksheet.Range("K" & Fila.ToString).Value = "SUPERFAMILIA"
        ExcelWorksheet.Range("L" & Fila.ToString).Value = "FAMILIA"
        ExcelWorksheet.Range("M" & Fila.ToString).Value = "SUBFAMILIA"

        ExcelWorksheet.Range("B" & Fila.ToString & ":M" & Fila.ToString).Font.Bold = True
        ExcelWorksheet.Range("B" & Fila.ToString & ":M" & Fila.ToString).HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter

        Fila = 6

        For Each Row In DataGridView1.Rows
            ExcelWorksheet.Range("B" & Fila.ToString).Value = Row.Cells("Codigo").Value
            ExcelWorksheet.Range("C" & Fila.ToString).Value = Row.Cells("Descripcion").Value
            ExcelWorksheet.Range("D" & Fila.ToString).Value = Row.Cells("Stock").Value
            ExcelWorksheet.Range("E" & Fila.ToString).Value = Row.Cells("Venta").Value
            ExcelWorksheet.Range("F" & Fila.ToString).Value = Row.Cells("Media").Value
            ExcelWorksheet.Range("G" & Fila.ToString).Value = Row.Cells("Meses").Value
            ExcelWorksheet.Range("H" & Fila.ToString).Value = Row.Cells("Valor").Value
            ExcelWorksheet.Range("I" & Fila.ToString).Value = Row.Cells("ValorSobreStock").Value
            ExcelWorksheet.Range("J" & Fila.ToString).Value = Row.Cells("ValorTotal").Value
            ExcelWorksheet.Range("K" & Fila.ToString).Value = Row.Cells("Superfamilia").Value
            ExcelWorksheet.Range("L" & Fila.ToString).Value = Row.Cells("Familia").Value
            ExcelWorksheet.Range("M" & Fila.ToString).Value = Row.Cells("SubFamilia").Value
            Fila += 1
        Next

        ' Columns F to J hold the numeric average, months and values, and they get a two-decimal
        ' comma format. With an empty grid, the range becomes F6:J5.
        ExcelWorksheet.Range("F6:J" & (Fila - 1).ToString).Select()
        ExcelApp.Selection.Style = "Comma"
        ExcelApp.Selection.NumberFormat = "_-* #,##0.00_-;-* #,##0.00_-;_-* ""-""??_-;_-@_-"


        ExcelApp.Visible = True

    End Sub

    Private Sub CmbSubFamilia_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbSubFamilia.SelectedIndexChanged
        If Iniciando Then Exit Sub
        Dim aGetSubFamilia() As DataRow

        If CmbSubFamilia.SelectedIndex > 0 Then
            ' Sub-families are looked up by name under both parent codes, the same way
            ' LlenaComboSubFamilia listed them, and the first match supplies KOHF.
            aGetSubFamilia = oSubFamilia.Datos.Select("NOKOHF = '" & CmbSubFamilia.Text & "' AND KOFM = '" & CmbSuperfamilia.Tag.ToString.Trim & "' AND KOPF = '" & CmbFamilia.Tag.ToString.Trim & "'")
            CmbSubFamilia.Tag = aGetSubFamilia(0)("KOHF")
        End If

        Filtrar()
        MuestraResumen()

    End Sub

    ''' <summary>
    ''' A right-click on a data row selects it, shows the context menu and keeps the clicked cell
    ''' for RecalculaMediaMenuItem_Click.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            DataGridView1.Rows(e.RowIndex).Selected = True
            ContextMenuStrip1.Show(Control.MousePosition.X, Control.MousePosition.Y)
            SeleccionMenu.Columna = e.ColumnIndex
            SeleccionMenu.Fila = e.RowIndex
        Else
            ' Assigning Nothing to the structure resets Columna and Fila to 0, so a later menu
            ' action would use the first row.
            SeleccionMenu = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the average and months of the right-clicked row after discounting stock-out days,
    ''' saves them through GuardaMediaMeses, and updates that grid row and the totals.
    ''' </summary>
    Private Sub RecalculaMediaMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RecalculaMediaMenuItem.Click
        Dim QuiebreStock As Double
        Dim ValorSobreStock As Double

        ' The Analisis row is found by product code and by the branch in Cells(0). Its index in
        ' Datos is passed to CargaDatos before the Analisis fields are read.
        Analisis.CargaDatos(Analisis.Datos.Rows.IndexOf(Analisis.Datos.Select("KOPR = '" & DataGridView1.Rows(SeleccionMenu.Fila).Cells("Codigo").Value.ToString & "' AND KOSU = '" & DataGridView1.Rows(SeleccionMenu.Fila).Cells(0).Value.ToString.Trim & "'")(0)))

        QuiebreStock = CalculaQuiebre(Muestra, Analisis.KOSU, Analisis.KOPR)

        ' The average uses the Muestra months of the sales as 30-day months, less the stock-out
        ' days. For example, with 12 months, VENTA 120 with 60 stock-out days gives 120 /
        ' ((360-60)/30) = 120/10 = 12 a month.
        Analisis.MEDIA = Analisis.VENTA / ((Muestra * 30 - QuiebreStock) / 30)

        ' For example, stock of 60 with the new MEDIA of 12 gives 5 months.
        Analisis.MESES = Analisis.STFI1 / Analisis.MEDIA

        Analisis.GuardaMediaMeses(DataGridView1.Rows(SeleccionMenu.Fila).Cells("Codigo").Value.ToString, DataGridView1.Rows(SeleccionMenu.Fila).Cells(0).Value.ToString)

        DataGridView1.Rows(SeleccionMenu.Fila).Cells("Media").Value = Analisis.MEDIA
        DataGridView1.Rows(SeleccionMenu.Fila).Cells("Meses").Value = Analisis.MESES

        ' This is the same overstock rule as in Filtrar, applied to the updated MEDIA.
        ValorSobreStock = (Analisis.STFI1 - (CmbMeses.SelectedIndex * Analisis.MEDIA)) * (Analisis.VALOR / Analisis.STFI1)
        If ValorSobreStock < 0 Then ValorSobreStock = 0
        DataGridView1.Rows(SeleccionMenu.Fila).Cells("ValorSobreStock").Value = ValorSobreStock
        DataGridView1.Rows(SeleccionMenu.Fila).Cells("Valor").Value = Analisis.VALOR - ValorSobreStock
        MuestraResumen()

    End Sub

    ''' <summary>
    ''' Runs the same recalculation as the context-menu item for every grid row in turn, calling
    ''' DoEvents after each row so the grid repaints as it goes. The button is disabled during the
    ''' loop.
    ''' </summary>
    Private Sub BtnRecalcularMedia_Click(sender As System.Object, e As System.EventArgs) Handles BtnRecalcularMedia.Click
        Dim QuiebreStock As Double
        Dim ValorSobreStock As Double
        ' FilaActual starts as the count of fully visible rows and is used as the last visible
        ' index.
        Dim FilaActual As Integer = DataGridView1.DisplayedRowCount(False)
        Dim aBuscaRegs() As DataRow

        BtnRecalcularMedia.Enabled = False

        For Each Row As DataGridViewRow In DataGridView1.Rows
            QuiebreStock = 0
            Row.Selected = True
            aBuscaRegs = Analisis.Datos.Select("KOPR = '" & Row.Cells("Codigo").Value.ToString & "' AND KOSU = '" & Row.Cells(0).Value.ToString.Trim & "'")

            Analisis.CargaDatos(Analisis.Datos.Rows.IndexOf(aBuscaRegs(0)))

            QuiebreStock = CalculaQuiebre(Muestra, Analisis.KOSU, Analisis.KOPR)

            ' This uses the same 30-day-month rule as the single-row recalculation.
            Analisis.MEDIA = Analisis.VENTA / ((Muestra * 30 - QuiebreStock) / 30)

            Analisis.MESES = Analisis.STFI1 / Analisis.MEDIA

            Analisis.GuardaMediaMeses(Row.Cells("Codigo").Value.ToString, Row.Cells(0).Value.ToString)

            Row.Cells("Media").Value = Analisis.MEDIA
            Row.Cells("Meses").Value = Analisis.MESES

            ValorSobreStock = (Analisis.STFI1 - (CmbMeses.SelectedIndex * Analisis.MEDIA)) * (Analisis.VALOR / Analisis.STFI1)
            If ValorSobreStock < 0 Then ValorSobreStock = 0

            Row.Cells("ValorSobreStock").Value = ValorSobreStock
            Row.Cells("Valor").Value = Analisis.VALOR - ValorSobreStock
            Application.DoEvents()

            If FilaActual < Row.Index Then ' En caso que pase el ultimo escroleado
                ' The processed row becomes the first visible row. FilaActual then moves to the
                ' index of the last row now on screen, so the grid scrolls again only after that
                ' row is passed.
                DataGridView1.FirstDisplayedScrollingRowIndex = Row.Index
                FilaActual = DataGridView1.DisplayedRowCount(False) + Row.Index - 1
            End If

            Row.Selected = False
            ' Totals are refreshed after each row, so the summary shows a running result during
            ' the loop.
            MuestraResumen()
        Next

        BtnRecalcularMedia.Enabled = True

    End Sub

    Private Sub CmbMarca_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbMarca.SelectedIndexChanged
        ' The brand code is found by name in NOKOMR. An empty Tag makes Filtrar skip the brand
        ' condition.
        If CmbMarca.SelectedIndex > 0 Then
            oMarcas.Buscar(CmbMarca.Text, "NOKOMR")
            CmbMarca.Tag = oMarcas.KOMR.Trim
        Else
            CmbMarca.Tag = ""
        End If

        Filtrar()
        MuestraResumen()

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' A left double-click on a data row opens FrmCardex modally for that row's branch (Cells(0))
    ''' and product (Cells(1)), as of today.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso e.RowIndex >= 0 Then
            Dim VerCard As New FrmCardex
            VerCard.CargaMovimiento(DataGridView1.Rows(e.RowIndex).Cells(0).Value, DataGridView1.Rows(e.RowIndex).Cells(1).Value, Today)
            VerCard.ShowDialog(Me)
        End If
    End Sub

    Private Sub TxtFiltro_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtFiltro.TextChanged
        ' Text of one to three characters does not refilter, because Filtrar would ignore it.
        ' Clearing the text does refilter, so the word conditions are dropped.
        If TxtFiltro.Text.Length > 3 Then
            Filtrar()
            MuestraResumen()
        Else
            If TxtFiltro.Text.Length = 0 Then
                Filtrar()
                MuestraResumen()
            End If
        End If
    End Sub

    Private Sub BtnBorrarFiltro_Click(sender As System.Object, e As System.EventArgs) Handles BtnBorrarFiltro.Click
        ' Interno keeps each reset combo handler from filtering, and the grid is then rebuilt once
        ' at the end.
        Interno = True
        CmbSuperfamilia.SelectedIndex = 0
        CmbFamilia.SelectedIndex = 0
        CmbSubFamilia.SelectedIndex = 0
        CmbMarca.SelectedIndex = 0
        Interno = False

        ' If the text had content, this also raises TxtFiltro_TextChanged, which filters with
        ' empty text.
        TxtFiltro.Text = ""

        Filtrar()
        MuestraResumen()


    End Sub

    ''' <summary>
    ''' Holds the grid row and column of the last right-click, for the context-menu action.
    ''' </summary>
    Private Structure _Seleccion
        Public Columna As Integer
        Public Fila As Integer
    End Structure

End Class
