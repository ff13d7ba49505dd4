''' <summary>
''' Keeps an in-memory copy of the ProductosXProveedor table in Datos and exposes one row at a time
''' through the CODIGO, DESCRIPCION, MARCA and PROVEEDOR properties, using cursor-style navigation.
''' RecargaDatosTabla, or a select run through EjecutaQry, fills Datos. The Move methods, Indice and
''' Buscar then copy one row into the private fields through CargaDatos. Agregar, Guardar and
''' Eliminar send the field values to the database over oCon with positional parameters, then mirror
''' the change in Datos, each opening and closing the connection itself. The connection string,
''' provider and data path are kept in step by their setters, and ParametrosConexion is appended to
''' the connection string once, at the next load or query.
''' </summary>
Public Class clsTablaProductosXProveedor

    Private lcl_ConnectionString As String = ""
    Private lcl_Tabla As String = "ProductosXProveedor"
    ''' <summary>
    ''' The provider and data path default to the Jet OLE DB provider and sDatosLocales. The
    ''' constructor and the ProveedorDeDatos and DireccionDatos setters rebuild lcl_ConnectionString
    ''' from these two parts.
    ''' </summary>
    Private lcl_DireccionDatos As String = sDatosLocales
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = "microsoft.jet.oledb.4.0"
    ''' <summary>
    ''' Position of the current row in Datos. A value of -1 means there is no current row, which is
    ''' the state before any load and after loading an empty table.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Row count recorded only by RecargaDatosTabla and CuentaRegistros. Agregar, Eliminar and a
    ''' select through EjecutaQry do not refresh it, so it can differ from Count.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' Only the Move methods change these flags. Reloading, Indice and Buscar leave them as they
    ''' were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' These OleDbParameter objects are attached to the adapter's select command in EjecutaQry, so
    ''' they only take effect for select statements. The collection itself is not emptied by that
    ''' call.
    ''' </summary>
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "CODIGO"
    Private lcl_CODIGO As String
    Private lcl_DESCRIPCION As String
    Private lcl_MARCA As String
    Private lcl_PROVEEDOR As String
    ''' <summary>
    ''' Public working copy of the table. Every record method reads its rows by position, so
    ''' anything that reorders or refills it changes what lcl_Indice points at.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Single connection used by every database method in the class. Its ConnectionString is
    ''' rewritten by the ConnectionString, ProveedorDeDatos and DireccionDatos setters.
    ''' </summary>
    Public oCon As New OleDb.OleDbConnection
    Private lcl_Nuevo As Boolean = False

    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    Public Sub NuevoRegistro()
        ' Agregar resets this flag only when it appends to a Datos that already has rows.
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' The fields are reloaded from the current row; Datos keeps its rows.
    ''' </summary>
    Public Sub Cancelar()
        ' Fields are reloaded from lcl_Indice. When it is -1 or beyond the last row, CargaDatos
        ' leaves them empty.
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            ' Live row count, as opposed to the CantidadRegistros snapshot.
            Return Datos.Rows.Count
        End Get
    End Property

    Public ReadOnly Property BOF() As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property

    Public Property Indice As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal value As Integer)
            ' Only a value above CantidadRegistros is ignored. Any other value, including a
            ' negative one or one equal to the count, is stored, and CargaDatos then leaves the
            ' fields empty for it.
            If value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property

    Public Sub CargaDatos(ByVal vIndice As Integer)
        ' Clearing first means an out-of-range index leaves the fields empty rather than holding
        ' the previous row. The method never changes lcl_Indice.
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then
            Exit Sub
        End If
        ' Each column is copied only when Datos has it, since Datos has no columns until a fill
        ' has run. DBNull values become empty strings.
        If Datos.Columns.Contains("CODIGO") Then lcl_CODIGO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CODIGO")), "", Datos.Rows(vIndice).Item("CODIGO"))
        If Datos.Columns.Contains("DESCRIPCION") Then lcl_DESCRIPCION = IIf(IsDBNull(Datos.Rows(vIndice).Item("DESCRIPCION")), "", Datos.Rows(vIndice).Item("DESCRIPCION"))
        If Datos.Columns.Contains("MARCA") Then lcl_MARCA = IIf(IsDBNull(Datos.Rows(vIndice).Item("MARCA")), "", Datos.Rows(vIndice).Item("MARCA"))
        If Datos.Columns.Contains("PROVEEDOR") Then lcl_PROVEEDOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("PROVEEDOR")), "", Datos.Rows(vIndice).Item("PROVEEDOR"))
    End Sub

    Public Sub MoveNext()
        ' At or past the last row, only EOF is raised and the index stays put. With an empty
        ' table, -1 equals Count - 1, so EOF is set at once. Example with 3 rows: at index 2, EOF
        ' becomes true; at index 1, the cursor moves to 2 and both flags clear.
        If lcl_Indice >= (Datos.Rows.Count - 1) Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice += 1
        CargaDatos(lcl_Indice)
    End Sub

    Public Sub MovePrevious()
        ' At index 0, or -1 when nothing is loaded, only BOF is raised and the fields keep their
        ' values.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice -= 1
        CargaDatos(lcl_Indice)
    End Sub

    Public Sub MoveLast()
        ' An empty table raises both flags and leaves lcl_Indice and the fields untouched.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = (Datos.Rows.Count - 1)
        CargaDatos(lcl_Indice)
    End Sub

    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub

    Private Sub LimpiaDatos()
        lcl_CODIGO = ""
        lcl_DESCRIPCION = ""
        lcl_MARCA = ""
        lcl_PROVEEDOR = ""
    End Sub

    Public Property CODIGO() As String
        Get
            Return lcl_CODIGO
        End Get
        Set(ByVal value As String)
            lcl_CODIGO = value
        End Set
    End Property

    Public Property DESCRIPCION() As String
        Get
            Return lcl_DESCRIPCION
        End Get
        Set(ByVal value As String)
            lcl_DESCRIPCION = value
        End Set
    End Property

    Public Property MARCA() As String
        Get
            Return lcl_MARCA
        End Get
        Set(ByVal value As String)
            lcl_MARCA = value
        End Set
    End Property

    Public Property PROVEEDOR() As String
        Get
            Return lcl_PROVEEDOR
        End Get
        Set(ByVal value As String)
            lcl_PROVEEDOR = value
        End Set
    End Property

    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' Parsing the new string keeps the provider and data path in step, so later
            ' ProveedorDeDatos or DireccionDatos changes are built from these parts.
            Dim ocnstr As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = ocnstr.Provider
            lcl_DireccionDatos = ocnstr.DataSource
            oCon.ConnectionString = value
        End Set
    End Property

    Public ReadOnly Property Tabla() As String
        Get
            Return lcl_Tabla
        End Get
    End Property

    Public Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            ' Rebuilds the connection string from only the provider and data path. Any other
            ' keywords set through ConnectionString or appended from ParametrosConexion are
            ' dropped here, and the DireccionDatos setter does the same.
            Dim ocnstr As Data.OleDb.OleDbConnectionStringBuilder
            lcl_ProveedorDeDatos = value
            ocnstr = New Data.OleDb.OleDbConnectionStringBuilder
            ocnstr.DataSource = lcl_DireccionDatos
            ocnstr.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = ocnstr.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            Dim ocnstr As Data.OleDb.OleDbConnectionStringBuilder
            lcl_DireccionDatos = value
            ocnstr = New Data.OleDb.OleDbConnectionStringBuilder
            ocnstr.DataSource = lcl_DireccionDatos
            ocnstr.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = ocnstr.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Text appended as-is to the connection string at the next RecargaDatosTabla or EjecutaQry,
    ''' then cleared so it applies only once. No separator is added, so the text must supply its
    ''' own.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property

    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim lRows As DataRow()
        Dim lcl_Registros As Integer

        ' Single quotes are doubled for the filter syntax. For example, the key O'Neil becomes the
        ' filter CODIGO = 'O''Neil'. The method returns the number of matches and loads the first
        ' one.
        lRows = Datos.Select("CODIGO = '" & Replace(sValorClave, "'", "''") & "'")

        lcl_Registros = lRows.Count
        If lcl_Registros > 0 Then
            ' lcl_Indice is not moved to the found row, so a later MoveNext or MovePrevious
            ' continues from the earlier position.
            CargaDatos(Datos.Rows.IndexOf(lRows(0)))
        End If
        Return lcl_Registros
    End Function

    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim lRows As DataRow()
        Dim lcl_Registros As Integer
        ' The field name goes in brackets, so names with spaces work. The value is compared as
        ' quoted text.
        lRows = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")

        lcl_Registros = lRows.Count
        If lcl_Registros > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lRows(0)))
        End If
        Return lcl_Registros

    End Function

    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim lRows As DataRow()
        Dim lcl_Registros As Integer

        ' The number is concatenated unquoted, which suits numeric columns.
        lRows = Datos.Select("[" & sCampo & "] = " & iValorClave)

        lcl_Registros = lRows.Count
        If lcl_Registros > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lRows(0)))
        End If
        Return lcl_Registros

    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim lRows As DataRow()
        Dim lcl_Registros As Integer

        lRows = Datos.Select("[" & sCampo & "] = " & lValorClave)

        lcl_Registros = lRows.Count
        If lcl_Registros > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lRows(0)))
        End If
        Return lcl_Registros

    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim lRows As DataRow()
        Dim lcl_Registros As Integer

        ' Resolves to the Double overload of CorrigeDecimal, so a culture with a comma separator
        ' still yields a filter such as [PRECIO] = 1.5.
        lRows = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))

        lcl_Registros = lRows.Count
        If lcl_Registros > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lRows(0)))
        End If
        Return lcl_Registros

    End Function

    ''' <summary>
    ''' Takes the first column of the last row plus one. For example, 41 gives 42, and an empty
    ''' table gives 0.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim lIndice As Integer = 0

        If Datos.Rows.Count = 0 Then
            lIndice = 0
        Else
            lIndice = CInt(Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1)
        End If

        Return lIndice

    End Function

    Public Function Agregar() As Integer
        ' Inserts the current field values, then updates Datos only when the database reports an
        ' inserted row. Errors are shown in a message box and the method returns 0.
        oCon.Open()
        Dim lcl_Registros As Integer

        Dim lcl_Adapter As New OleDb.OleDbDataAdapter("", oCon)
        With lcl_Adapter
            ' OleDb binds the ? placeholders by position and ignores the parameter names, so the
            ' order of AddWithValue calls must match the column list.
            .InsertCommand = New OleDb.OleDbCommand("INSERT INTO ProductosXProveedor (CODIGO,DESCRIPCION,MARCA,PROVEEDOR)" &
                "VALUES(?,?,?,?)", oCon)
            ' If(x, "") sends an empty string instead of Nothing for a field that was never
            ' assigned.
            .InsertCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            .InsertCommand.Parameters.AddWithValue("@DESCRIPCION", If(lcl_DESCRIPCION, ""))
            .InsertCommand.Parameters.AddWithValue("@MARCA", If(lcl_MARCA, ""))
            .InsertCommand.Parameters.AddWithValue("@PROVEEDOR", If(lcl_PROVEEDOR, ""))
            Try
                lcl_Registros = .InsertCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                lcl_Registros = 0
            End Try

        End With
        lcl_Adapter.Dispose()
        oCon.Close()
        If lcl_Registros = 0 Then Return lcl_Registros

        Dim lcl_Reg As DataRow

        ' With no local rows there are also no columns to build a row from, so the table is
        ' reloaded from the database and the first row is loaded. Otherwise a matching row is
        ' appended locally.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        Else
            lcl_Reg = Datos.NewRow
            lcl_Reg.BeginEdit()
            lcl_Reg.Item("CODIGO") = lcl_CODIGO
            lcl_Reg.Item("DESCRIPCION") = lcl_DESCRIPCION
            lcl_Reg.Item("MARCA") = lcl_MARCA
            lcl_Reg.Item("PROVEEDOR") = lcl_PROVEEDOR

            lcl_Reg.EndEdit()
            Datos.Rows.Add(lcl_Reg)
            lcl_Nuevo = False
        End If

        Return lcl_Registros
    End Function

    Public Function Guardar() As Integer
        ' Updates the database row whose CODIGO equals the current field, then copies the fields
        ' into the matching local row.
        oCon.Open()
        Dim lcl_Adapter As New OleDb.OleDbDataAdapter("", oCon)
        Dim lcl_Registros As Integer
        With lcl_Adapter
            .UpdateCommand = New OleDb.OleDbCommand("UPDATE ProductosXProveedor SET " &
                                                    "ProductosXProveedor.CODIGO = ?" &
                                                    ", ProductosXProveedor.DESCRIPCION = ?" &
                                                    ", ProductosXProveedor.MARCA = ?" &
                                                    ", ProductosXProveedor.PROVEEDOR = ?" &
                                                    " WHERE ProductosXProveedor.CODIGO = ?", oCon)
            .UpdateCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            .UpdateCommand.Parameters.AddWithValue("@DESCRIPCION", If(lcl_DESCRIPCION, ""))
            .UpdateCommand.Parameters.AddWithValue("@MARCA", If(lcl_MARCA, ""))
            .UpdateCommand.Parameters.AddWithValue("@PROVEEDOR", If(lcl_PROVEEDOR, ""))
            ' The key parameter takes the same lcl_CODIGO value as the first SET parameter, so the
            ' row is found by the code currently held in the fields.
            .UpdateCommand.Parameters.AddWithValue("@CODIGOCLAVE", If(lcl_CODIGO, ""))
            Try
                lcl_Registros = .UpdateCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                lcl_Registros = 0
            End Try

        End With
        lcl_Adapter.Dispose()
        oCon.Close()
        If lcl_Registros = 0 Then Return lcl_Registros

        Dim lcl_Reg As DataRow()
        ' Expects Datos to hold a row with this CODIGO. An empty result leaves Datos unchanged.
        lcl_Reg = Datos.Select("CODIGO = '" & Replace(lcl_CODIGO, "'", "''") & "'")
        If lcl_Reg.Length = 0 Then Return lcl_Registros

        lcl_Reg(0).BeginEdit()
        lcl_Reg(0).Item("CODIGO") = lcl_CODIGO
        lcl_Reg(0).Item("DESCRIPCION") = lcl_DESCRIPCION
        lcl_Reg(0).Item("MARCA") = lcl_MARCA
        lcl_Reg(0).Item("PROVEEDOR") = lcl_PROVEEDOR

        lcl_Reg(0).EndEdit()
        ' The database already holds these values, so the local row is marked unchanged.
        lcl_Reg(0).AcceptChanges()

        Return lcl_Registros
    End Function

    Public Function Eliminar() As Integer
        oCon.Open()
        Dim lcl_Registros As Integer
        Dim lcl_Adapter As New OleDb.OleDbDataAdapter("", oCon)

        lcl_Adapter.DeleteCommand = New OleDb.OleDbCommand("DELETE FROM ProductosXProveedor WHERE CODIGO = ?", oCon)
        ' Deletes by the current CODIGO. A failure shows a message and returns 0, leaving Datos as
        ' it was.
        lcl_Adapter.DeleteCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
        Try
            lcl_Registros = lcl_Adapter.DeleteCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            lcl_Registros = 0
        End Try
        lcl_Adapter.Dispose()
        oCon.Close()
        ' The local row with this CODIGO is removed only when the database deleted rows, and
        ' CantidadRegistros is not updated.
        Dim lcl_Reg = Datos.Select("CODIGO = '" & Replace(lcl_CODIGO, "'", "''") & "'")
        If lcl_Registros > 0 AndAlso lcl_Reg.Length > 0 Then Datos.Rows.Remove(lcl_Reg(0))
        Return lcl_Registros

    End Function

    Public Function EjecutaQry(ByVal StringQry As String) As Integer

        Dim Registros As Integer = 0
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()
        Dim lcl_Adapter As New OleDb.OleDbDataAdapter("", oCon)
        With lcl_Adapter

            Dim lcl_Parameter As OleDb.OleDbParameter
            ' The adapter was built with an empty select text, so SelectCommand already exists for
            ' the parameters.
            For Each lcl_Parameter In lcl_Parametros
                .SelectCommand.Parameters.Add(lcl_Parameter)
            Next

            Select Case LCase(Left(StringQry, 6))
                Case "select"
                    .SelectCommand.CommandText = StringQry
                    ' Only rows are cleared, and columns from earlier fills are kept. lcl_Indice
                    ' and CantidadRegistros are not reset after the fill.
                    Datos.Rows.Clear()
                    Try
                        Registros = .Fill(Datos)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                Case "insert"
                    .InsertCommand = New OleDb.OleDbCommand(StringQry, oCon)
                    Try
                        Registros = .InsertCommand.ExecuteNonQuery
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                Case "update"
                    .UpdateCommand = New OleDb.OleDbCommand(StringQry, oCon)
                    Try
                        Registros = .UpdateCommand.ExecuteNonQuery
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                Case "delete"
                    .DeleteCommand = New OleDb.OleDbCommand(StringQry, oCon)
                    Try
                        Registros = .DeleteCommand.ExecuteNonQuery
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

            End Select

        End With
        ' An OleDbParameter belonging to one collection cannot be added to another, so the
        ' Parametros objects are detached here to allow reuse on a later call.
        lcl_Adapter.SelectCommand.Parameters.Clear()
        lcl_Adapter.Dispose()
        oCon.Close()
        Return Registros
    End Function

    Public Sub New()
        ' Field initializers have already run, so lcl_ConnectionString is still empty here and the
        ' string built from the default provider and path is used.
        Dim ocbSB As New Data.OleDb.OleDbConnectionStringBuilder

        ocbSB.DataSource = lcl_DireccionDatos
        ocbSB.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = ocbSB.ConnectionString
        End If

        oCon.ConnectionString = lcl_ConnectionString

    End Sub

    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' Reads every column of every row. A pending ParametrosConexion is applied first.
        Dim ocAdapter As New Data.OleDb.OleDbDataAdapter("SELECT * FROM ProductosXProveedor", oCon)
        Datos.Clear()
        ' Fill opens the closed connection itself and returns the number of rows loaded, which
        ' becomes CantidadRegistros.
        lcl_CantidadRegistros = ocAdapter.Fill(Datos)
        ocAdapter.Dispose()
        oCon.Close()
        ' The index is set without calling CargaDatos, so the fields keep their old values until a
        ' Move method, Indice or Cancelar loads a row.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    Public Sub CuentaRegistros()
        ' Resynchronizes the snapshot with the live count after rows were added or removed
        ' locally.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        ' Converts a number to text for DataTable filters, which need a dot as the decimal
        ' separator.
        Dim lcl_valor As String = ""
        Dim lcl_sep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_sep <> "." Then
            lcl_valor = Replace(vOriginal, lcl_sep, ".", , , CompareMethod.Binary)
        Else
            lcl_valor = vOriginal
        End If
        Return lcl_valor
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim lcl_valor As String = ""
        Dim lcl_sep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_sep <> "." Then
            ' The implicit conversion formats with the current culture. For example, 2.75 becomes
            ' "2,75" under a comma culture, and the Replace turns it back into "2.75".
            lcl_valor = vOriginal
            lcl_valor = Replace(lcl_valor, lcl_sep, ".", , , CompareMethod.Binary)
        Else
            lcl_valor = vOriginal
        End If
        Return lcl_valor
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim lcl_valor As String = ""
        Dim lcl_sep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_sep <> "." Then
            lcl_valor = vOriginal
            lcl_valor = Replace(lcl_valor, lcl_sep, ".", , , CompareMethod.Binary)
        Else
            lcl_valor = vOriginal
        End If
        Return lcl_valor
    End Function


End Class
