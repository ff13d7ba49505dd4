' Keeps the TABPP table in memory in the public DataTable Datos and shows one row at a time
' through properties backed by fields, so the class works as a simple record cursor.
' RecargaDatosTabla fills Datos, and so does a select run through EjecutaQry. The Move methods,
' Indice, Buscar and Cancelar pick a row index and call CargaDatos, which copies that row into the
' lcl_ fields. Callers edit those fields through the properties and then call Agregar, Guardar or
' Eliminar. These send parameterized SQL through the shared SqlConnection oCon and, when rows were
' affected, apply the same change to Datos. The one-argument Buscar, Guardar and Eliminar all
' match rows on KOLT, and database errors are shown with MsgBox and returned as zero.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class clsTablaTABPP

    '------------ Variables de Configuracion de la Tabla------------
    Dim lcl_ConnectionString As String = sConexion
    Dim lcl_Tabla As String = "TABPP"
    ''' <summary>
    ''' Holds the Data Source part, either parsed from the connection string or used to build it,
    ''' together with the Provider kept in lcl_ProveedorDeDatos.
    ''' </summary>
    Dim lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Extra text that EjecutaQry or RecargaDatosTabla appends to the connection string once and
    ''' then clears.
    ''' </summary>
    Dim lcl_ParametrosConexion As String
    Dim lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Position of the current row in Datos. RecargaDatosTabla sets it to -1 when a fill returns no
    ''' rows.
    ''' </summary>
    Dim lcl_Indice As Integer = -1
    ''' <summary>
    ''' Row count from the last RecargaDatosTabla fill or CuentaRegistros call. Agregar, Eliminar
    ''' and a select through EjecutaQry do not refresh it, so it can differ from Count.
    ''' </summary>
    Dim lcl_CantidadRegistros As Integer

    ''' <summary>
    ''' Only the Move methods set these flags. BOF comes from MovePrevious at the first row, EOF
    ''' from MoveNext at the last row, and both from MoveFirst or MoveLast on an empty Datos.
    ''' </summary>
    Dim lcl_BOF As Boolean
    Dim lcl_EOF As Boolean
    ''' <summary>
    ''' Holds SqlParameter objects that EjecutaQry attaches to its select command on every call. The
    ''' For Each there expects every item to be a SqlParameter.
    ''' </summary>
    Dim lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "KOLT"
    '------------ Campos de la Tabla  ------------
    Dim lcl_TILT As String
    ''' <summary>
    ''' Buffer for the current row's columns. CargaDatos fills it, LimpiaDatos blanks it, and
    ''' Agregar and Guardar read it. The property setters change only these fields until one of
    ''' those methods runs.
    ''' </summary>
    Dim lcl_KOLT As String
    Dim lcl_MELT As String
    Dim lcl_MOLT As String
    Dim lcl_TIMOLT As String
    Dim lcl_NOKOLT As String
    Dim lcl_FEVI As DateTime
    Dim lcl_OPERA As String
    Dim lcl_ECUDEF01UD As String
    Dim lcl_ECUDEF02UD As String
    Dim lcl_KOSUNOKOLT As String
    Dim lcl_SSIDESPDIR As Boolean


    '------------ Almacen de datos de la Tabla------------
    Public Datos As New DataTable
    '------------ Conexion a la Base de Datos------------
    Public oCon As New SqlConnection
    ''' <summary>
    ''' Set by NuevoRegistro. Cancelar clears it, and so does an Agregar that appends to a non-empty
    ''' Datos.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False


    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property

    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    ''' <summary>
    ''' Blanks the field buffer without moving lcl_Indice, so Cancelar can reload the row that was
    ''' current before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' Reloads the row at lcl_Indice and discards any edits. If the index is -1 or past the
        ' end, CargaDatos leaves the fields blank.
        CargaDatos(lcl_Indice)

    End Sub

    ReadOnly Property Count() As Integer
        Get
            ' Live row count of Datos, unlike CantidadRegistros, which is a stored snapshot.
            Return Datos.Rows.Count()
        End Get
    End Property

    ReadOnly Property BOF() As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property

    ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF

        End Get
    End Property

    Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get

        Set(ByVal Value As Integer)
            ' Values above lcl_CantidadRegistros are ignored. Any other value is stored and passed
            ' to CargaDatos, which leaves the fields blank unless the value is in 0..Rows.Count-1.
            ' Example: with 5 rows, setting 5 stores 5 and clears the fields, while setting 6 does
            ' nothing.
            If Value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = Value
            CargaDatos(Value)

        End Set
    End Property

    ''' <summary>
    ''' Clears the buffer first, so an empty table or an out-of-range index leaves every field blank
    ''' instead of keeping the previous row. It never changes lcl_Indice.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows().Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        End If

        ' Each column is copied only if Datos has it, so a select through EjecutaQry that returns
        ' only some columns still loads, and the missing fields stay blank. A DBNull value becomes
        ' an empty string.
        If Datos.Columns.Contains("TILT") Then
            lcl_TILT = IIf(IsDBNull(Datos.Rows(vIndice).Item("TILT")), "", Datos.Rows(vIndice).Item("TILT"))
        End If
        If Datos.Columns.Contains("KOLT") Then
            lcl_KOLT = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOLT")), "", Datos.Rows(vIndice).Item("KOLT"))
        End If
        If Datos.Columns.Contains("MELT") Then
            lcl_MELT = IIf(IsDBNull(Datos.Rows(vIndice).Item("MELT")), "", Datos.Rows(vIndice).Item("MELT"))
        End If
        If Datos.Columns.Contains("MOLT") Then
            lcl_MOLT = IIf(IsDBNull(Datos.Rows(vIndice).Item("MOLT")), "", Datos.Rows(vIndice).Item("MOLT"))
        End If
        If Datos.Columns.Contains("TIMOLT") Then
            lcl_TIMOLT = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIMOLT")), "", Datos.Rows(vIndice).Item("TIMOLT"))
        End If
        If Datos.Columns.Contains("NOKOLT") Then
            lcl_NOKOLT = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOLT")), "", Datos.Rows(vIndice).Item("NOKOLT"))
        End If
        If Datos.Columns.Contains("FEVI") Then
            ' A null FEVI takes the fallback literal. IIf returns it as an Object, and the
            ' assignment converts it to DateTime.
            lcl_FEVI = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEVI")), "#12:00:00#", Datos.Rows(vIndice).Item("FEVI"))
        End If
        If Datos.Columns.Contains("OPERA") Then
            lcl_OPERA = IIf(IsDBNull(Datos.Rows(vIndice).Item("OPERA")), "", Datos.Rows(vIndice).Item("OPERA"))
        End If
        If Datos.Columns.Contains("ECUDEF01UD") Then
            lcl_ECUDEF01UD = IIf(IsDBNull(Datos.Rows(vIndice).Item("ECUDEF01UD")), "", Datos.Rows(vIndice).Item("ECUDEF01UD"))
        End If
        If Datos.Columns.Contains("ECUDEF02UD") Then
            lcl_ECUDEF02UD = IIf(IsDBNull(Datos.Rows(vIndice).Item("ECUDEF02UD")), "", Datos.Rows(vIndice).Item("ECUDEF02UD"))
        End If
        If Datos.Columns.Contains("KOSUNOKOLT") Then
            lcl_KOSUNOKOLT = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOSUNOKOLT")), "", Datos.Rows(vIndice).Item("KOSUNOKOLT"))
        End If
        If Datos.Columns.Contains("SSIDESPDIR") Then
            lcl_SSIDESPDIR = Datos.Rows(vIndice).Item("SSIDESPDIR")
        End If

    End Sub

    Public Sub MoveNext()
        ' At the last row, or on an empty table where Count-1 is -1, the index stays and EOF is
        ' raised. Otherwise the index steps forward and the row is reloaded. Example: with 3 rows
        ' at index 2, EOF becomes True and the index stays 2.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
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
        ' At index 0 or -1 only BOF is raised, and the index is not changed.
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
        ' On an empty table both flags are raised and lcl_Indice is left as it was.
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
        ' Same empty-table handling as MoveLast. Otherwise the cursor goes to row 0 and that row
        ' is loaded.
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
    ''' FEVI becomes the default DateTime, the strings become empty and the flag becomes False.
    ''' These are the values a caller reads after NuevoRegistro for any field it has not set.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_TILT = ""
        lcl_KOLT = ""
        lcl_MELT = ""
        lcl_MOLT = ""
        lcl_TIMOLT = ""
        lcl_NOKOLT = ""
        lcl_FEVI = Nothing
        lcl_OPERA = ""
        lcl_ECUDEF01UD = ""
        lcl_ECUDEF02UD = ""
        lcl_KOSUNOKOLT = ""
        lcl_SSIDESPDIR = False
    End Sub

    Public Property TILT() As String
        Get
            TILT = lcl_TILT
        End Get
        Set(ByVal value As String)
            lcl_TILT = value
        End Set
    End Property

    Public Property KOLT() As String
        Get
            KOLT = lcl_KOLT
        End Get
        Set(ByVal value As String)
            lcl_KOLT = value
        End Set
    End Property

    Public Property MELT() As String
        Get
            MELT = lcl_MELT
        End Get
        Set(ByVal value As String)
            lcl_MELT = value
        End Set
    End Property

    Public Property MOLT() As String
        Get
            MOLT = lcl_MOLT
        End Get
        Set(ByVal value As String)
            lcl_MOLT = value
        End Set
    End Property

    Public Property TIMOLT() As String
        Get
            TIMOLT = lcl_TIMOLT
        End Get
        Set(ByVal value As String)
            lcl_TIMOLT = value
        End Set
    End Property

    Public Property NOKOLT() As String
        Get
            NOKOLT = lcl_NOKOLT
        End Get
        Set(ByVal value As String)
            lcl_NOKOLT = value
        End Set
    End Property

    Public Property FEVI() As DateTime
        Get
            FEVI = lcl_FEVI
        End Get
        Set(ByVal value As DateTime)
            lcl_FEVI = value
        End Set
    End Property

    Public Property OPERA() As String
        Get
            OPERA = lcl_OPERA
        End Get
        Set(ByVal value As String)
            lcl_OPERA = value
        End Set
    End Property

    Public Property ECUDEF01UD() As String
        Get
            ECUDEF01UD = lcl_ECUDEF01UD
        End Get
        Set(ByVal value As String)
            lcl_ECUDEF01UD = value
        End Set
    End Property

    Public Property ECUDEF02UD() As String
        Get
            ECUDEF02UD = lcl_ECUDEF02UD
        End Get
        Set(ByVal value As String)
            lcl_ECUDEF02UD = value
        End Set
    End Property

    Public Property KOSUNOKOLT() As String
        Get
            KOSUNOKOLT = lcl_KOSUNOKOLT
        End Get
        Set(ByVal value As String)
            lcl_KOSUNOKOLT = value
        End Set
    End Property

    Public Property SSIDESPDIR() As Boolean
        Get
            SSIDESPDIR = lcl_SSIDESPDIR
        End Get
        Set(ByVal value As Boolean)
            lcl_SSIDESPDIR = value
        End Set
    End Property

    ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal Value As String)
            lcl_ConnectionString = Value
            ' The builder parses the value as an OLE DB style string to get Provider and Data
            ' Source. If the string is malformed, this throws after lcl_ConnectionString has
            ' already been replaced but before oCon is updated.
            Dim Conn As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder(Value)
            lcl_ProveedorDeDatos = Conn.Provider
            lcl_DireccionDatos = Conn.DataSource
            oCon.ConnectionString = Value
        End Set

    End Property

    ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property

    Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            lcl_ProveedorDeDatos = value
            ' Rebuilds the string from only DataSource and Provider, so other keywords set earlier
            ' through ConnectionString are dropped.
            Dim Conn As New OleDbConnectionStringBuilder()
            Conn.DataSource = lcl_DireccionDatos
            Conn.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = Conn.ConnectionString
            ' Provider is removed only from the copy given to oCon, while lcl_ConnectionString
            ' keeps it.
            Conn.Remove("Provider")
            oCon.ConnectionString = Conn.ConnectionString
        End Set
    End Property

    Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            ' Same rebuild as ProveedorDeDatos, using the new data source and the current
            ' provider.
            Dim Conn As New OleDbConnectionStringBuilder()
            Conn.DataSource = lcl_DireccionDatos
            Conn.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = Conn.ConnectionString
            Conn.Remove("Provider")
            oCon.ConnectionString = Conn.ConnectionString
        End Set
    End Property

    Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal Value As String)
            ' Only stored here. It takes effect at the next EjecutaQry or RecargaDatosTabla.
            lcl_ParametrosConexion = Value

        End Set

    End Property

    Public Overloads Function Buscar(ByVal sValorClave As String) As Integer
        Dim drResultados() As DataRow
        ' Single quotes are doubled so the value stays inside the DataTable filter literal.
        ' Example: O'B becomes KOLT = 'O''B'.
        drResultados = Datos.Select("KOLT = '" & Replace(sValorClave, "'", "''") & "'")

        Buscar = drResultados.Count()
        If Buscar > 0 Then
            ' Loads the first match into the fields but does not move lcl_Indice, so the Move
            ' methods continue from the old position.
            CargaDatos(Datos.Rows.IndexOf(drResultados(0)))

        End If
    End Function

    Public Overloads Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim drResultados() As DataRow
        ' Searches any column as text. The brackets let column names contain spaces. The method
        ' loads the first match the same way the key search does.
        drResultados = Datos.Select("[" & sCampo & "] = '" & sValorClave & "'")

        Buscar = drResultados.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drResultados(0)))

        End If
    End Function

    Public Overloads Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim drResultados() As DataRow
        ' Numeric values go into the filter without quotes, as in [COL] = 42.
        drResultados = Datos.Select("[" & sCampo & "] = " & iValorClave)

        Buscar = drResultados.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drResultados(0)))

        End If
    End Function

    Public Overloads Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim drResultados() As DataRow
        drResultados = Datos.Select("[" & sCampo & "] = " & lValorClave)

        Buscar = drResultados.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drResultados(0)))

        End If
    End Function

    Public Overloads Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim drResultados() As DataRow
        ' The Double is turned into text by CorrigeDecimal so the filter always uses a point. In a
        ' culture with a comma separator, 3,5 becomes 3.5.
        drResultados = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))

        Buscar = drResultados.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drResultados(0)))

        End If
    End Function

    Private Function NuevoIndice() As Integer
        Dim i As Integer = 0
        If Datos.Rows.Count = 0 Then
            i = 0
        Else
            ' Returns one more than the first column of the last row, and expects that column to
            ' hold a number.
            i = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If

        Return i
    End Function

    Public Function Agregar() As Integer
        ' Open is outside the Try, so a connection failure goes back to the caller without a
        ' MsgBox.
        oCon.Open()
        'Adaptador de Datos usado para adicionar, modificar o borrar
        Dim daDataAdapter As New SqlDataAdapter("", oCon)

        With daDataAdapter
            'Creamos y seteamos el comando de adicion
            .InsertCommand = New SqlCommand("INSERT INTO TABPP " & _
            "(TILT,KOLT,MELT,MOLT,TIMOLT,NOKOLT,FEVI,OPERA,ECUDEF01UD,ECUDEF02UD,KOSUNOKOLT,SSIDESPDIR)" & _
            "VALUES(@TILT,@KOLT,@MELT,@MOLT,@TIMOLT,@NOKOLT,{d '" & Format(lcl_FEVI, "yyyy-MM-dd") & "'},@OPERA,@ECUDEF01UD,@ECUDEF02UD,@KOSUNOKOLT,@SSIDESPDIR)", oCon)
            ' FEVI is not a parameter. It is written into the SQL text as an ODBC date escape in
            ' yyyy-MM-dd form, so the database gets no time part, while the Datos row added below
            ' keeps lcl_FEVI unchanged. Null strings are sent as empty strings.
            .InsertCommand.Parameters.AddWithValue("@TILT", If(lcl_TILT, ""))
            .InsertCommand.Parameters.AddWithValue("@KOLT", If(lcl_KOLT, ""))
            .InsertCommand.Parameters.AddWithValue("@MELT", If(lcl_MELT, ""))
            .InsertCommand.Parameters.AddWithValue("@MOLT", If(lcl_MOLT, ""))
            .InsertCommand.Parameters.AddWithValue("@TIMOLT", If(lcl_TIMOLT, ""))
            .InsertCommand.Parameters.AddWithValue("@NOKOLT", If(lcl_NOKOLT, ""))
            .InsertCommand.Parameters.AddWithValue("@OPERA", If(lcl_OPERA, ""))
            .InsertCommand.Parameters.AddWithValue("@ECUDEF01UD", If(lcl_ECUDEF01UD, ""))
            .InsertCommand.Parameters.AddWithValue("@ECUDEF02UD", If(lcl_ECUDEF02UD, ""))
            .InsertCommand.Parameters.AddWithValue("@KOSUNOKOLT", If(lcl_KOSUNOKOLT, ""))
            .InsertCommand.Parameters.AddWithValue("@SSIDESPDIR", lcl_SSIDESPDIR)
            Try
                'Ejecutamos el comando
                Agregar = .InsertCommand.ExecuteNonQuery()
            Catch exp As Exception
                MsgBox(exp.Message)
                Agregar = 0
            End Try
        End With


        daDataAdapter.Dispose()
        'Cerramos la conexion
        oCon.Close()
        ' When nothing was inserted, Datos and lcl_Nuevo stay as they were.
        If Agregar = 0 Then Exit Function

        If Datos.Rows.Count = 0 Then
            ' Refetches the whole table, which also brings in the column schema that NewRow needs,
            ' and then moves to the first row.
            RecargaDatosTabla()
            MoveFirst()
        Else

            Dim drModificar As DataRow

            ' With rows already present, the new row is added to Datos without a refetch.
            ' lcl_Indice does not move to it.
            drModificar = Datos.NewRow()
            drModificar.BeginEdit()
            drModificar("TILT") = lcl_TILT
            drModificar("KOLT") = lcl_KOLT
            drModificar("MELT") = lcl_MELT
            drModificar("MOLT") = lcl_MOLT
            drModificar("TIMOLT") = lcl_TIMOLT
            drModificar("NOKOLT") = lcl_NOKOLT
            drModificar("FEVI") = lcl_FEVI
            drModificar("OPERA") = lcl_OPERA
            drModificar("ECUDEF01UD") = lcl_ECUDEF01UD
            drModificar("ECUDEF02UD") = lcl_ECUDEF02UD
            drModificar("KOSUNOKOLT") = lcl_KOSUNOKOLT
            drModificar("SSIDESPDIR") = lcl_SSIDESPDIR
            drModificar.EndEdit()
            Datos.Rows.Add(drModificar)
            lcl_Nuevo = False

        End If

    End Function

    Public Function Guardar() As Integer
        oCon.Open()
        'Adaptador de Datos usado para adicionar, modificar o borrar
        Dim daDataAdapter As New SqlDataAdapter("", oCon)

        With daDataAdapter
            'Creamos y seteamos el comando de modificar
            .UpdateCommand = New SqlCommand("UPDATE TABPP " & _
                                        "SET TABPP.TILT = @TILT, TABPP.KOLT = @KOLT, TABPP.MELT = @MELT, TABPP.MOLT = @MOLT, TABPP.TIMOLT = @TIMOLT, TABPP.NOKOLT = @NOKOLT, TABPP.FEVI = @FEVI, TABPP.OPERA = @OPERA, TABPP.ECUDEF01UD = @ECUDEF01UD, TABPP.ECUDEF02UD = @ECUDEF02UD, TABPP.KOSUNOKOLT = @KOSUNOKOLT, TABPP.SSIDESPDIR = @SSIDESPDIR WHERE TABPP.KOLT = @KOLT", oCon)
            ' SqlClient binds parameters by name, so @KOLT is both the new value and the WHERE
            ' match. KOLT therefore cannot be changed through Guardar, and every database row with
            ' that KOLT is overwritten.
            .UpdateCommand.Parameters.AddWithValue("@TILT", If(lcl_TILT, ""))
            .UpdateCommand.Parameters.AddWithValue("@KOLT", If(lcl_KOLT, ""))
            .UpdateCommand.Parameters.AddWithValue("@MELT", If(lcl_MELT, ""))
            .UpdateCommand.Parameters.AddWithValue("@MOLT", If(lcl_MOLT, ""))
            .UpdateCommand.Parameters.AddWithValue("@TIMOLT", If(lcl_TIMOLT, ""))
            .UpdateCommand.Parameters.AddWithValue("@NOKOLT", If(lcl_NOKOLT, ""))
            .UpdateCommand.Parameters.AddWithValue("@OPERA", If(lcl_OPERA, ""))
            .UpdateCommand.Parameters.AddWithValue("@ECUDEF01UD", If(lcl_ECUDEF01UD, ""))
            .UpdateCommand.Parameters.AddWithValue("@ECUDEF02UD", If(lcl_ECUDEF02UD, ""))
            .UpdateCommand.Parameters.AddWithValue("@KOSUNOKOLT", If(lcl_KOSUNOKOLT, ""))
            .UpdateCommand.Parameters.AddWithValue("@FEVI", lcl_FEVI)
            .UpdateCommand.Parameters.AddWithValue("@SSIDESPDIR", lcl_SSIDESPDIR)
            Try
                'Ejecutamos el comando
                Guardar = .UpdateCommand.ExecuteNonQuery()
            Catch exp As Exception
                MsgBox(exp.Message)
                Guardar = 0
            End Try
        End With
        daDataAdapter.Dispose()
        'Cerramos la conexion
        oCon.Close()
        ' When no row was updated, Datos is left unchanged.
        If Guardar = 0 Then Exit Function
        Dim drResultados() As DataRow

        ' Updates the first local row with the same KOLT. If none matches, only the database has
        ' changed.
        drResultados = Datos.Select("KOLT = '" & Replace(lcl_KOLT, "'", "''") & "'")
        If drResultados.Length = 0 Then Exit Function
        drResultados(0).BeginEdit()
        drResultados(0)("TILT") = lcl_TILT
        drResultados(0)("KOLT") = lcl_KOLT
        drResultados(0)("MELT") = lcl_MELT
        drResultados(0)("MOLT") = lcl_MOLT
        drResultados(0)("TIMOLT") = lcl_TIMOLT
        drResultados(0)("NOKOLT") = lcl_NOKOLT
        drResultados(0)("FEVI") = lcl_FEVI
        drResultados(0)("OPERA") = lcl_OPERA
        drResultados(0)("ECUDEF01UD") = lcl_ECUDEF01UD
        drResultados(0)("ECUDEF02UD") = lcl_ECUDEF02UD
        drResultados(0)("KOSUNOKOLT") = lcl_KOSUNOKOLT
        drResultados(0)("SSIDESPDIR") = lcl_SSIDESPDIR
        drResultados(0).EndEdit()
        ' Marks the row as unchanged, since the database already holds these values.
        drResultados(0).AcceptChanges()

    End Function

    ''' <summary>
    ''' The row with the current KOLT is removed from Datos only when the database delete affected rows.
    ''' lcl_Indice and the fields are not adjusted, so reposition afterwards.
    ''' </summary>
    Public Function Eliminar() As Integer
        ' Abrimos la conexión
        oCon.Open()
        'Creamos comando de borrado
        Dim daDataAdapter As New SqlDataAdapter("", oCon)
        ' Deletes every TABPP row with the buffer's KOLT. The return value is the number of
        ' database rows removed, while at most one local row is removed.
        daDataAdapter.DeleteCommand = New SqlCommand("DELETE FROM TABPP WHERE KOLT = @KOLT", oCon)
        daDataAdapter.DeleteCommand.Parameters.AddWithValue("@KOLT", If(lcl_KOLT, ""))
        Try
            'Ejecutamos el comando de BORRADO de la BD
            Eliminar = daDataAdapter.DeleteCommand.ExecuteNonQuery()
        Catch exp As Exception
            MsgBox(exp.Message)
            Eliminar = 0
        End Try
        daDataAdapter.Dispose()
        ' Cerramos la conexion
        oCon.Close()

        'Eliminamos el Registro del DataTable
        Dim drResultados() As DataRow
        drResultados = Datos.Select("KOLT = '" & Replace(lcl_KOLT, "'", "''") & "'")
        If Eliminar > 0 AndAlso drResultados.Length > 0 Then Datos.Rows.Remove(drResultados(0))

    End Function

    ''' <summary>
    ''' Runs an SQL statement and picks the case from its first six characters, ignoring letter
    ''' case. A select fills Datos and returns the row count, and insert, update or delete return
    ''' the affected rows. Any other start, including leading spaces, matches no case and returns 0.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        EjecutaQry = 0

        ' Pending ParametrosConexion text is appended to the connection string once and then
        ' cleared, so later calls do not append it again.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Try
            ' A failed Open is swallowed. The State check below then skips all work, and the
            ' method returns 0 with no message.
            oCon.Open()
        Catch exp As Exception
            'continue
        End Try

        If oCon.State = ConnectionState.Open Then
            Dim daDataAdapter As SqlDataAdapter = New SqlDataAdapter("", oCon)
            Dim p As SqlParameter

            ' Parameters go on the select command only. The insert, update and delete branches
            ' build new SqlCommand objects without them.
            For Each p In lcl_Parametros
                daDataAdapter.SelectCommand.Parameters.Add(p)
            Next

            Dim Comando As String = LCase(Left(StringQry, 6))
            Select Case Comando
                Case "select"

                    daDataAdapter.SelectCommand.CommandText = StringQry

                    ' Rows are cleared but columns stay, so Fill adds any new columns from a query
                    ' of a different shape. lcl_Indice and CantidadRegistros are not updated here.
                    Datos.Rows.Clear()
                    Try
                        EjecutaQry = daDataAdapter.Fill(Datos)
                    Catch exp As Exception
                        MsgBox(exp.Message)
                    End Try

                Case "insert"
                    daDataAdapter.InsertCommand = New SqlCommand(StringQry, oCon)
                    Try
                        EjecutaQry = daDataAdapter.InsertCommand.ExecuteNonQuery()
                    Catch exp As Exception
                        MsgBox(exp.Message)
                    End Try

                Case "update"
                    daDataAdapter.UpdateCommand = New SqlCommand(StringQry, oCon)
                    Try
                        EjecutaQry = daDataAdapter.UpdateCommand.ExecuteNonQuery()
                    Catch exp As Exception
                        MsgBox(exp.Message)
                    End Try

                Case "delete"
                    daDataAdapter.DeleteCommand = New SqlCommand(StringQry, oCon)
                    Try
                        EjecutaQry = daDataAdapter.DeleteCommand.ExecuteNonQuery()
                    Catch exp As Exception
                        MsgBox(exp.Message)
                    End Try
            End Select
            ' Detaches the SqlParameter objects, because a parameter can belong to only one
            ' collection at a time. This lets the same instances in Parametros be attached again
            ' on the next call.
            daDataAdapter.SelectCommand.Parameters.Clear()
            daDataAdapter.Dispose()
            oCon.Close()
        End If

    End Function

    Public Sub New()
        ' Creamos la cadena de conexion.

        Dim sConn As New OleDbConnectionStringBuilder()
        ' The data source and provider are still empty here. The string built from them is used
        ' only when sConexion gave no connection string.
        sConn.DataSource = lcl_DireccionDatos
        sConn.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = sConn.ConnectionString
        End If

        ' Intentamos asignarle la cadena de conexion al objeto oCon
        Try
            ' An invalid string is ignored, so construction does not fail. oCon then stays without
            ' a connection string until one of the setters runs.
            oCon.ConnectionString = lcl_ConnectionString
        Catch exp As Exception
            'Continuar
        End Try

    End Sub

    ''' <summary>
    ''' Refetches every TABPP row and sets the cursor to 0, or to -1 when the table is empty. It
    ''' does not load the fields, so call a Move method or set Indice afterwards.
    ''' </summary>
    Public Sub RecargaDatosTabla()


        If lcl_ParametrosConexion <> "" Then
            ' Appends the pending ParametrosConexion text once, as EjecutaQry does, before the
            ' connection is used.
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Dim daDataAdapter As New SqlDataAdapter("SELECT * FROM TABPP", oCon)

        ' Incluso no hay que abrir la conexión. El DataAdapter se encargará de hacerlo y de cerrarlo cuando termine de leer los datos.
        ' Rellenamos el DataSet
        Datos.Clear()
        ' The row count that Fill returns becomes CantidadRegistros. Datos.Clear above keeps the
        ' existing columns.
        lcl_CantidadRegistros = daDataAdapter.Fill(Datos)

        daDataAdapter.Dispose()
        oCon.Close()
        If Datos.Rows().Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1

        End If
    End Sub

    Public Sub CuentaRegistros()
        ' Brings CantidadRegistros up to date after Agregar, Eliminar or EjecutaQry, none of which
        ' refresh it.
        lcl_CantidadRegistros = Datos.Rows().Count

    End Sub

    ''' <summary>
    ''' Only swaps the current culture's decimal separator for a point and leaves every other
    ''' character as it is.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String

        Dim vDevuelve As String = ""
        Dim vPuntoDecimal As String
        vPuntoDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If vPuntoDecimal <> "." Then
            vDevuelve = Replace(vOriginal, vPuntoDecimal, ".")
        Else
            vDevuelve = vOriginal
        End If
        Return vDevuelve
    End Function

    ''' <summary>
    ''' Same as the Double version, for Single values.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String

        Dim vDevuelve As String = ""
        Dim vPuntoDecimal As String
        vPuntoDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If vPuntoDecimal <> "." Then
            vDevuelve = vOriginal
            vDevuelve = Replace(vDevuelve, vPuntoDecimal, ".")
        Else
            vDevuelve = vOriginal
        End If
        Return vDevuelve
    End Function

    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String

        Dim vDevuelve As String = ""
        Dim vPuntoDecimal As String
        vPuntoDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If vPuntoDecimal <> "." Then
            ' The implicit conversion formats the number with the current culture. Example: with a
            ' comma culture, 2.75 gives 2,75, which the Replace below turns back into 2.75.
            vDevuelve = vOriginal
            vDevuelve = Replace(vDevuelve, vPuntoDecimal, ".")
        Else
            vDevuelve = vOriginal
        End If
        Return vDevuelve
    End Function

End Class
