' Keeps an in-memory copy of the TablaConversiones table in a DataTable and exposes it as a record
' cursor. The Move methods, Indice and Buscar choose a row, and CargaDatos copies that row into
' the per-column fields that callers read and edit. Agregar, Guardar and Eliminar send the current
' fields to the database through OleDb with positional ? parameters, then mirror the change in
' Datos without a reload. The connection string is kept in step across ConnectionString,
' ProveedorDeDatos and DireccionDatos, and ParametrosConexion text is appended once, before the
' next reload or query. RecargaDatosTabla, or a select through EjecutaQry, must run before
' navigation and Cambiado have rows to work on.
Imports System.Data.OleDb

Public Class clsTablaTablaConversiones

    'Expone propiedades y metodos para algunas metodos inicializacion de la clase
    Private lcl_ConnectionString As String = ""
    Private lcl_Tabla As String = "TablaConversiones"
    ''' <summary>
    ''' Field initializers run before the constructor body, so New already sees this value when it
    ''' builds the first connection string.
    ''' </summary>
    Private lcl_DireccionDatos As String = sDatosLocales
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = "microsoft.jet.oledb.4.0"
    ''' <summary>
    ''' -1 means there is no current row; RecargaDatosTabla resets it to 0 or -1 depending on
    ''' whether rows were loaded.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' This is a snapshot taken by RecargaDatosTabla or CuentaRegistros, not a live count, and the
    ''' Indice setter uses it as its upper bound.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF are set only by the Move methods; loading rows or calling Buscar leaves them as
    ''' they were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' The OleDbParameter objects are attached to the select command that EjecutaQry builds, so
    ''' they bind only in its select branch.
    ''' </summary>
    Private lcl_Parametros As New Collection
    ''' <summary>
    ''' Holds one flag per row; ReDim n creates n+1 slots, so a table with 3 rows gets indices 0
    ''' through 3. It stays Nothing until rows are loaded.
    ''' </summary>
    Private lcl_Cambiado() As Boolean
    ''' <summary>
    ''' The key column used by the single-argument Buscar and by the in-memory lookups in Guardar
    ''' and Eliminar.
    ''' </summary>
    Private lcl_CampoClave As String = "ID"
    Private lcl_Nuevo As Boolean = False

    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property

    Public Property Cambiado() As Boolean
        Get
            ' The array is indexed by the current row, so a table must have been loaded first and
            ' Indice must not be -1.
            Return lcl_Cambiado(Indice)
        End Get
        Set(ByVal value As Boolean)
            lcl_Cambiado(Indice) = value
        End Set
    End Property

    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal Value As Boolean)
            lcl_Nuevo = Value
        End Set
    End Property

    Public Sub NuevoRegistro()
        ' The flag stays True until Agregar succeeds or Cancelar clears it; Guardar does not look
        ' at it.
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' The fields are reloaded from the current row; Datos keeps its rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' If lcl_Indice is -1 or out of range, CargaDatos leaves the fields blank.
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Column names in Datos come from the last Fill. CargaDatos checks for each column, but
    ''' Agregar and Guardar write all eight names directly.
    ''' </summary>
    Public Datos As New DataTable
    Public oCon As New OleDb.OleDbConnection

    Public ReadOnly Property Count() As Integer
        Get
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

    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal Value As Integer)
            ' Only values above the snapshot count are rejected. With 3 rows, Indice = 3 is
            ' stored, and CargaDatos sees 3 >= 3 and leaves every field empty. Negative values are
            ' stored too.
            If Value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = Value
            CargaDatos(Value)
        End Set
    End Property

    ' Carga los valores del registro indicado
    Public Sub CargaDatos(ByVal vIndice As Integer)
        ' Clearing first means an out-of-range index yields blank fields rather than values left
        ' over from the previous row.
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only columns present in Datos are copied; DBNull becomes "" for text fields and 0 for
        ' IXLERO and RANDOM.
        If Datos.Columns.Contains("ID") Then lcl_ID = CStr(IIf(IsDBNull(Datos.Rows(vIndice).Item("ID")) = True, "", Datos.Rows(vIndice).Item("ID")))
        If Datos.Columns.Contains("CODIGO") Then lcl_CODIGO = CStr(IIf(IsDBNull(Datos.Rows(vIndice).Item("CODIGO")) = True, "", Datos.Rows(vIndice).Item("CODIGO")))
        If Datos.Columns.Contains("CODIGOALT") Then lcl_CODIGOALT = CStr(IIf(IsDBNull(Datos.Rows(vIndice).Item("CODIGOALT")) = True, "", Datos.Rows(vIndice).Item("CODIGOALT")))
        If Datos.Columns.Contains("DESCRIPCION") Then lcl_DESCRIPCION = CStr(IIf(IsDBNull(Datos.Rows(vIndice).Item("DESCRIPCION")) = True, "", Datos.Rows(vIndice).Item("DESCRIPCION")))
        If Datos.Columns.Contains("DESCRIPCIONIXLERO") Then lcl_DESCRIPCIONIXLERO = CStr(IIf(IsDBNull(Datos.Rows(vIndice).Item("DESCRIPCIONIXLERO")) = True, "", Datos.Rows(vIndice).Item("DESCRIPCIONIXLERO")))
        If Datos.Columns.Contains("ENTIDAD") Then lcl_ENTIDAD = CStr(IIf(IsDBNull(Datos.Rows(vIndice).Item("ENTIDAD")) = True, "", Datos.Rows(vIndice).Item("ENTIDAD")))
        If Datos.Columns.Contains("IXLERO") Then lcl_IXLERO = CDbl(IIf(IsDBNull(Datos.Rows(vIndice).Item("IXLERO")) = True, 0, Datos.Rows(vIndice).Item("IXLERO")))
        If Datos.Columns.Contains("RANDOM") Then lcl_RANDOM = CDbl(IIf(IsDBNull(Datos.Rows(vIndice).Item("RANDOM")) = True, 0, Datos.Rows(vIndice).Item("RANDOM")))
    End Sub

    Public Sub MoveNext()
        ' On an empty table lcl_Indice is -1, and -1 >= -1 sets EOF at once. At the last row the
        ' index and fields stay put and only EOF changes.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub

    Public Sub MovePrevious()
        ' At row 0, or with no current row, only BOF is raised and the loaded fields are kept.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice = lcl_Indice - 1
        CargaDatos(lcl_Indice)
    End Sub

    Public Sub MoveLast()
        ' An empty table raises both flags and leaves lcl_Indice unchanged.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = Datos.Rows.Count - 1
        CargaDatos(lcl_Indice)
    End Sub

    Public Sub MoveFirst()
        ' Same rule as MoveLast: with no rows both flags are raised and nothing is loaded.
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


    ''' <summary>
    ''' Resets text fields to "" and numbers to 0, so that Agregar inserts empty strings, not nulls,
    ''' for a new record.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_ID = ""
        lcl_CODIGO = ""
        lcl_CODIGOALT = ""
        lcl_DESCRIPCION = ""
        lcl_DESCRIPCIONIXLERO = ""
        lcl_ENTIDAD = ""
        lcl_IXLERO = 0
        lcl_RANDOM = 0
    End Sub

    'Expone propiedades y metodos para los datos de la tabla TablaConversiones

    Private lcl_ID As String
    Public Property ID() As String
        Get
            Return lcl_ID
        End Get
        Set(ByVal value As String)
            lcl_ID = value
        End Set
    End Property
    Private lcl_CODIGO As String
    Public Property CODIGO() As String
        Get
            Return lcl_CODIGO
        End Get
        Set(ByVal value As String)
            lcl_CODIGO = value
        End Set
    End Property
    Private lcl_CODIGOALT As String
    Public Property CODIGOALT() As String
        Get
            Return lcl_CODIGOALT
        End Get
        Set(ByVal value As String)
            lcl_CODIGOALT = value
        End Set
    End Property
    Private lcl_DESCRIPCION As String
    Public Property DESCRIPCION() As String
        Get
            Return lcl_DESCRIPCION
        End Get
        Set(ByVal value As String)
            lcl_DESCRIPCION = value
        End Set
    End Property
    Private lcl_DESCRIPCIONIXLERO As String
    Public Property DESCRIPCIONIXLERO() As String
        Get
            Return lcl_DESCRIPCIONIXLERO
        End Get
        Set(ByVal value As String)
            lcl_DESCRIPCIONIXLERO = value
        End Set
    End Property
    Private lcl_ENTIDAD As String
    Public Property ENTIDAD() As String
        Get
            Return lcl_ENTIDAD
        End Get
        Set(ByVal value As String)
            lcl_ENTIDAD = value
        End Set
    End Property
    Private lcl_IXLERO As Double
    Public Property IXLERO() As Double
        Get
            Return lcl_IXLERO
        End Get
        Set(ByVal value As Double)
            lcl_IXLERO = value
        End Set
    End Property
    Private lcl_RANDOM As Double
    Public Property RANDOM() As Double
        Get
            Return lcl_RANDOM
        End Get
        Set(ByVal value As Double)
            lcl_RANDOM = value
        End Set
    End Property

    ' Expone propiedades para el manejo de la conexión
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
            ' The builder parses the new string so that provider and data source stay in step with
            ' it. A malformed string throws here, after lcl_ConnectionString has been assigned but
            ' before oCon is updated.
            Dim cBuild As New System.Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = cBuild.Provider
            lcl_DireccionDatos = cBuild.DataSource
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
        Set(ByVal Value As String)
            lcl_ProveedorDeDatos = Value
            ' A fresh builder holds only provider and data source, so any other keywords,
            ' including text appended from ParametrosConexion, are dropped from the rebuilt
            ' string.
            Dim cBuild As New System.Data.OleDb.OleDbConnectionStringBuilder
            cBuild.DataSource = lcl_DireccionDatos
            cBuild.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = cBuild.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal Value As String)
            lcl_DireccionDatos = Value
            ' Rebuilt the same way as in ProveedorDeDatos; only the provider and the new data
            ' source survive.
            Dim cBuild As New System.Data.OleDb.OleDbConnectionStringBuilder
            cBuild.DataSource = lcl_DireccionDatos
            cBuild.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = cBuild.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal Value As String)
            ' Stored text is appended verbatim to the connection string by the next
            ' RecargaDatosTabla or EjecutaQry call, then cleared, so it is applied only once.
            lcl_ParametrosConexion = Value
        End Set
    End Property

    ' Metodos para moverse por el datatable interno del objeto
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim findTheseVals() As DataRow
        ' Doubling single quotes keeps the value inside the filter literal; for example, A'B
        ' becomes ID = 'A''B'.
        findTheseVals = Datos.Select(lcl_CampoClave & " = '" & Replace(sValorClave, "'", "''") & "'")
        ' Returns the number of matching rows. On zero, the index and the fields keep their
        ' previous values; otherwise the cursor moves to the first match in table order.
        Buscar = findTheseVals.Count
        If Buscar > 0 Then
            lcl_Indice = Datos.Rows.IndexOf(findTheseVals(0))
            CargaDatos(lcl_Indice)
        End If
    End Function

    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim findTheseVals() As DataRow
        ' Brackets let column names with spaces be used; the value is inserted as a quoted literal
        ' without any quote doubling.
        findTheseVals = Datos.Select("[" & sCampo & "] = '" & sValorClave & "'")
        Buscar = findTheseVals.Count
        If Buscar > 0 Then
            lcl_Indice = Datos.Rows.IndexOf(findTheseVals(0))
            CargaDatos(lcl_Indice)
        End If
    End Function

    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim findTheseVals() As DataRow
        ' Numeric values are inserted unquoted, so sCampo must be a numeric column for the
        ' comparison to match.
        findTheseVals = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Buscar = findTheseVals.Count
        If Buscar > 0 Then
            lcl_Indice = Datos.Rows.IndexOf(findTheseVals(0))
            CargaDatos(lcl_Indice)
        End If
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim findTheseVals() As DataRow
        findTheseVals = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Buscar = findTheseVals.Count
        If Buscar > 0 Then
            lcl_Indice = Datos.Rows.IndexOf(findTheseVals(0))
            CargaDatos(lcl_Indice)
        End If
    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim findTheseVals() As DataRow
        ' CorrigeDecimal turns the culture's separator into a dot, because DataTable.Select
        ' expects one. In a comma culture, 2.5 becomes "2,5" from CStr, which is sent as "2.5".
        findTheseVals = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Buscar = findTheseVals.Count
        If Buscar > 0 Then
            lcl_Indice = Datos.Rows.IndexOf(findTheseVals(0))
            CargaDatos(lcl_Indice)
        End If
    End Function

    Private Function NuevoIndice() As Integer
        NuevoIndice = 0
        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
            Exit Function
        End If
        ' Reads column 0 of the last row and adds 1; with IDs 1, 2, 7 in load order, it returns 8.
        NuevoIndice = CInt(Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1)
    End Function

    'Public Functions Agregar, Guardar, Eliminar
    Public Function Agregar() As Integer
        Dim dRow As DataRow
        ' The connection is opened explicitly because ExecuteNonQuery, unlike Fill, needs an
        ' already open connection.
        oCon.Open()
        Dim data_Adaptador As New OleDb.OleDbDataAdapter("", oCon)
        With data_Adaptador
            ' OleDb binds ? placeholders by position, so the order of AddWithValue calls must
            ' match the column list; the @ names are ignored.
            .InsertCommand = New OleDb.OleDbCommand("INSERT INTO TablaConversiones (ID,CODIGO,CODIGOALT,DESCRIPCION,DESCRIPCIONIXLERO,ENTIDAD,IXLERO,RANDOM)VALUES(?,?,?,?,?,?,?,?)", oCon)
            ' If() turns a Nothing field into "", so that a string never goes to the database as a
            ' null parameter.
            .InsertCommand.Parameters.AddWithValue("@ID", If(lcl_ID, ""))
            .InsertCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            .InsertCommand.Parameters.AddWithValue("@CODIGOALT", If(lcl_CODIGOALT, ""))
            .InsertCommand.Parameters.AddWithValue("@DESCRIPCION", If(lcl_DESCRIPCION, ""))
            .InsertCommand.Parameters.AddWithValue("@DESCRIPCIONIXLERO", If(lcl_DESCRIPCIONIXLERO, ""))
            .InsertCommand.Parameters.AddWithValue("@ENTIDAD", If(lcl_ENTIDAD, ""))
            .InsertCommand.Parameters.AddWithValue("@IXLERO", lcl_IXLERO)
            .InsertCommand.Parameters.AddWithValue("@RANDOM", lcl_RANDOM)
            Try
                ' Returns the number of rows inserted; any failure is shown to the user and
                ' reported as 0.
                Agregar = .InsertCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                Agregar = 0
            End Try
            .Dispose()
        End With
        oCon.Close()
        ' For an empty table the whole table is reloaded and positioned on row 0, whether the
        ' insert worked or not. This also gives Datos its columns and Cambiado its size.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
            Exit Function
        End If
        ' Past this point the insert succeeded, so the in-memory row is built from the same fields
        ' rather than re-read from the database.
        If Agregar = 0 Then Exit Function
        dRow = Datos.NewRow
        With dRow
            .BeginEdit()
            .Item("ID") = lcl_ID
            .Item("CODIGO") = lcl_CODIGO
            .Item("CODIGOALT") = lcl_CODIGOALT
            .Item("DESCRIPCION") = lcl_DESCRIPCION
            .Item("DESCRIPCIONIXLERO") = lcl_DESCRIPCIONIXLERO
            .Item("ENTIDAD") = lcl_ENTIDAD
            .Item("IXLERO") = lcl_IXLERO
            .Item("RANDOM") = lcl_RANDOM
            .EndEdit()
        End With
        ' The row is appended at the end, but lcl_Indice is not moved to it; the cursor stays
        ' where it was.
        Datos.Rows.Add(dRow)
        lcl_Nuevo = False
    End Function

    Public Function Guardar() As Integer
        oCon.Open()
        Dim data_Adaptador As New OleDb.OleDbDataAdapter("", oCon)
        With data_Adaptador
            ' The WHERE key and the new ID take the same value from lcl_ID, so this call can never
            ' change the ID of a row.
            .UpdateCommand = New OleDb.OleDbCommand("UPDATE TablaConversiones SET TablaConversiones.ID = ?, TablaConversiones.CODIGO = ?, TablaConversiones.CODIGOALT = ?, TablaConversiones.DESCRIPCION = ?, TablaConversiones.DESCRIPCIONIXLERO = ?, TablaConversiones.ENTIDAD = ?, TablaConversiones.IXLERO = ?, TablaConversiones.RANDOM = ? WHERE TablaConversiones.ID = ?", oCon)
            .UpdateCommand.Parameters.AddWithValue("@ID", If(lcl_ID, ""))
            .UpdateCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            .UpdateCommand.Parameters.AddWithValue("@CODIGOALT", If(lcl_CODIGOALT, ""))
            .UpdateCommand.Parameters.AddWithValue("@DESCRIPCION", If(lcl_DESCRIPCION, ""))
            .UpdateCommand.Parameters.AddWithValue("@DESCRIPCIONIXLERO", If(lcl_DESCRIPCIONIXLERO, ""))
            .UpdateCommand.Parameters.AddWithValue("@ENTIDAD", If(lcl_ENTIDAD, ""))
            .UpdateCommand.Parameters.AddWithValue("@IXLERO", lcl_IXLERO)
            .UpdateCommand.Parameters.AddWithValue("@RANDOM", lcl_RANDOM)
            .UpdateCommand.Parameters.AddWithValue("@IDCLAVE", If(lcl_ID, ""))
            Try
                Guardar = .UpdateCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                Guardar = 0
            End Try
            .Dispose()
        End With
        oCon.Close()
        ' Datos is touched only when the database reported at least one updated row.
        If Guardar = 0 Then Exit Function
        Dim dBuscar() As DataRow
        dBuscar = Datos.Select(lcl_CampoClave & " = '" & Replace(lcl_ID, "'", "''") & "'")
        If dBuscar.Length = 0 Then Exit Function
        With dBuscar(0)
            .BeginEdit()
            .Item("ID") = lcl_ID
            .Item("CODIGO") = lcl_CODIGO
            .Item("CODIGOALT") = lcl_CODIGOALT
            .Item("DESCRIPCION") = lcl_DESCRIPCION
            .Item("DESCRIPCIONIXLERO") = lcl_DESCRIPCIONIXLERO
            .Item("ENTIDAD") = lcl_ENTIDAD
            .Item("IXLERO") = lcl_IXLERO
            .Item("RANDOM") = lcl_RANDOM
            .EndEdit()
            ' AcceptChanges marks the mirrored row as unchanged, so Datos continues to match the
            ' database row.
            .AcceptChanges()
        End With
    End Function

    Public Function Eliminar() As Integer
        oCon.Open()
        Dim dBuscar() As DataRow
        Dim bFallo As Boolean = False
        Dim data_Adaptador As New OleDb.OleDbDataAdapter("", oCon)
        With data_Adaptador
            .DeleteCommand = New OleDb.OleDbCommand("DELETE FROM TablaConversiones WHERE ID = ?", oCon)
            ' The current ID field selects the row. The fields are not cleared afterwards, so they
            ' still show the deleted record.
            .DeleteCommand.Parameters.AddWithValue("@ID", If(lcl_ID, ""))
            Try
                Eliminar = .DeleteCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                bFallo = True
                Eliminar = 0
            End Try
        End With
        data_Adaptador.Dispose()
        oCon.Close()
        dBuscar = Datos.Select(lcl_CampoClave & " = '" & Replace(lcl_ID, "'", "''") & "'")
        ' The in-memory row is removed whenever no exception occurred, even if the database
        ' reported 0 rows deleted. lcl_Indice is not adjusted.
        If Not bFallo AndAlso dBuscar.Length > 0 Then Datos.Rows.Remove(dBuscar(0))
    End Function

    ' Public Function para ejecución de consultas
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        EjecutaQry = 0
        ' Extra connection text is appended once and then cleared, so repeated calls do not keep
        ' growing the string.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim data_Adaptador As New OleDb.OleDbDataAdapter("", oCon)
        Dim lcl_param As OleDb.OleDbParameter
        ' Each collected parameter goes onto the adapter's select command only; the insert, update
        ' and delete commands below are new commands without them.
        For Each lcl_param In lcl_Parametros
            data_Adaptador.SelectCommand.Parameters.Add(lcl_param)
        Next
        ' The verb is taken from the first six characters, lowercased. Text with leading spaces or
        ' another verb matches no case, and the connection is just opened and closed.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                data_Adaptador.SelectCommand.CommandText = StringQry
                ' Rows are cleared but the columns are kept, so Fill adds to the existing schema.
                ' The return value is the number of rows loaded, and lcl_CantidadRegistros is not
                ' updated; CuentaRegistros does that.
                Datos.Rows.Clear()
                Try
                    EjecutaQry = data_Adaptador.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ReDim lcl_Cambiado(Datos.Rows.Count)
            Case "insert"
                data_Adaptador.InsertCommand = New OleDb.OleDbCommand(StringQry, oCon)
                Try
                    EjecutaQry = data_Adaptador.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' Preserve keeps the existing flags while resizing to the current row count; the
                ' inserted row is not in Datos, so the size is usually unchanged.
                ReDim Preserve lcl_Cambiado(Datos.Rows.Count)
            Case "update"
                data_Adaptador.UpdateCommand = New OleDb.OleDbCommand(StringQry, oCon)
                Try
                    EjecutaQry = data_Adaptador.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                data_Adaptador.DeleteCommand = New OleDb.OleDbCommand(StringQry, oCon)
                Try
                    EjecutaQry = data_Adaptador.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' Detaching the parameters lets the same OleDbParameter objects be added to a command
        ' again in a later call.
        data_Adaptador.SelectCommand.Parameters.Clear()
        data_Adaptador.Dispose()
        oCon.Close()
    End Function

    ' Constructor de la clase
    Public Sub New()
        Dim cBuild As New OleDb.OleDbConnectionStringBuilder
        cBuild.DataSource = lcl_DireccionDatos
        cBuild.Provider = lcl_ProveedorDeDatos
        ' lcl_ConnectionString is always "" at this point, so the string is always built from the
        ' default provider and data source.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = cBuild.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Fill opens a closed connection itself and closes it again, so no explicit Open is needed
        ' here.
        Dim data_Adaptador As New OleDb.OleDbDataAdapter("SELECT * FROM TablaConversiones", oCon)
        Datos.Clear()
        ' The snapshot count comes from Fill's return value and later bounds the Indice setter.
        lcl_CantidadRegistros = data_Adaptador.Fill(Datos)
        data_Adaptador.Dispose()
        oCon.Close()
        If Datos.Rows.Count > 0 Then
            ' Only the index is set; the fields stay empty until a Move method, Indice or Buscar
            ' calls CargaDatos.
            lcl_Indice = 0
            ReDim lcl_Cambiado(Datos.Rows.Count)
        Else
            lcl_Indice = -1
        End If
    End Sub

    Public Sub CuentaRegistros()
        ' Call this after EjecutaQry or Agregar so that the Indice bound matches the rows
        ' currently in Datos.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim sSeparadorDeDecimales As String
        Dim sParche As String = ""
        ' Uses the application culture's separator; if it is already a dot, the text passes
        ' through unchanged.
        sSeparadorDeDecimales = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparadorDeDecimales <> "." Then
            sParche = Replace(vOriginal, sSeparadorDeDecimales, ".")
        Else
            sParche = vOriginal
        End If
        Return sParche
    End Function

    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sSeparadorDeDecimales As String
        Dim sParche As String = ""
        sSeparadorDeDecimales = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparadorDeDecimales <> "." Then
            sParche = CStr(vOriginal)
            sParche = Replace(sParche, sSeparadorDeDecimales, ".")
        Else
            sParche = CStr(vOriginal)
        End If
        Return sParche
    End Function

    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim sSeparadorDeDecimales As String
        Dim sParche As String = ""
        sSeparadorDeDecimales = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparadorDeDecimales <> "." Then
            sParche = CStr(vOriginal)
            sParche = Replace(sParche, sSeparadorDeDecimales, ".")
        Else
            sParche = CStr(vOriginal)
        End If
        Return sParche
    End Function

End Class
