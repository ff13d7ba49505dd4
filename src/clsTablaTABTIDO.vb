''' <summary>
''' Keeps an in-memory copy of the TABTIDO table in Datos and exposes one row at a time through a
''' cursor, lcl_Indice. CargaDatos copies that row's columns into private fields, which are read and
''' edited through the field properties. RecargaDatosTabla, or a SELECT through EjecutaQry, fills
''' Datos; the Move methods, Indice and Buscar pick a row and reload the fields. Agregar, Guardar
''' and Eliminar send the field values to SQL Server over the shared oCon, then patch Datos to match
''' without a new query. The connection starts from sConexion and can be replaced through
''' ConnectionString, DireccionDatos or ProveedorDeDatos, with ParametrosConexion appended once on
''' the next load or query.
''' </summary>
Public Class clsTablaTABTIDO

    'Para conexión con base de datos
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Exposed read-only through Tabla; the SQL text in Agregar, Guardar, Eliminar and
    ''' RecargaDatosTabla names TABTIDO directly instead of reading this field.
    ''' </summary>
    Private lcl_Tabla As String = "TABTIDO"
    ''' <summary>
    ''' Data Source taken from ConnectionString or set through DireccionDatos; ProveedorDeDatos and
    ''' DireccionDatos rebuild the connection string from this value alone.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Extra connection-string text that EjecutaQry or RecargaDatosTabla appends once and then
    ''' empties.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Cursor into Datos; -1 means no current row, which holds until a load finds rows.
    ''' </summary>
    Private lcl_Indice As Int32 = -1
    Private lcl_Total As Int32
    ''' <summary>
    ''' Set only by RecargaDatosTabla and CuentaRegistros, so after Agregar, Eliminar or a SELECT
    ''' through EjecutaQry it can differ from Count; Indice uses it as its upper bound.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF change only in the Move methods; Indice, Buscar and reloads leave them as they
    ''' were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    Private lcl_CampoClave As String = "TIDO" 'Nombre del campo clave

    'Declaramos todas las variables privadas y estandar
    Private lcl_NUTIDO As Double
    ''' <summary>
    ''' Key column value; Guardar and Eliminar find both the database row and the cached row by it.
    ''' </summary>
    Private lcl_TIDO As String
    Private lcl_NOTIDO As String
    Private lcl_TIGEDO As String
    Private lcl_LFORMATO As Boolean
    Private lcl_FECHA As Date
    Private lcl_NUEMRO As Double
    Private lcl_MEARDO As String
    Private lcl_FICO As Integer
    Private lcl_FIAD As Integer
    Private lcl_PERMISOS As Integer
    Private lcl_STOCK As String
    Private lcl_TIPOTRANSA As String
    Private lcl_FAMDOCU As String
    Private lcl_TIDOELEC As String
    Private lcl_FOLIOELEC As Boolean

    ''' <summary>
    ''' All navigation reads rows from this table, and successful writes patch it so it stays in
    ''' line with the database.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' One connection shared by every database method; each opens it and leaves it closed on a
    ''' normal return, so calls on one instance must not overlap.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Set by NuevoRegistro, cleared by Cancelar and by Agregar when it appends to a non-empty
    ''' Datos; only the Nuevo property reads it.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False
    
#Region "MANEJO Y NAVEGACION DE DATOS DE LA TABLA"

    Public Property Nuevo() As Boolean
        Set(value As Boolean)
            lcl_Nuevo = value
        End Set
        Get
            Nuevo = lcl_Nuevo
        End Get
    End Property

    ''' <summary>
    ''' Clears the fields but leaves lcl_Indice where it was, so Cancelar can reload the row that
    ''' was current before.
    ''' </summary>
    Public Sub NuevoRegistro()

        lcl_Nuevo = True

        LimpiaDatos()

    End Sub

    ''' <summary>
    ''' The current row is reloaded into the fields; Datos keeps its rows.
    ''' </summary>
    Public Sub Cancelar()

        lcl_Nuevo = False
        LimpiaDatos()
        ' With lcl_Indice at -1 or past the last row, CargaDatos returns early and the fields stay
        ' cleared.
        CargaDatos(lcl_Indice)

    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            ' Read live from Datos, unlike CantidadRegistros.
            Count = Datos.Rows.Count
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property

    Public Property Indice As Integer
        Set(ByVal value As Integer)

            ' Only values above lcl_CantidadRegistros are ignored. A negative value, or one equal
            ' to the count, is stored, and CargaDatos then leaves the fields cleared. Example with
            ' 5 rows: 5 is accepted and clears the fields, 6 is ignored.
            If value > lcl_CantidadRegistros Then Exit Property

            lcl_Indice = value
            CargaDatos(value)

        End Set
        Get
            Indice = lcl_Indice
        End Get
    End Property

    ''' <summary>
    ''' Clears the fields first, so an out-of-range index leaves every field at its empty value. It
    ''' does not move lcl_Indice, so Buscar can load a row without changing the cursor.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)

        LimpiaDatos()

        ' Example with 3 rows: indexes 0 to 2 load, while 3 or -1 returns with the fields cleared.
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then Exit Sub

        ' A null number falls back to 0 and a null text to an empty string; the Object that IIf
        ' returns is converted to the field's type on assignment.
        lcl_NUTIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUTIDO")), 0, Datos.Rows(vIndice).Item("NUTIDO"))
        lcl_TIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIDO")), "", Datos.Rows(vIndice).Item("TIDO"))
        lcl_NOTIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOTIDO")), "", Datos.Rows(vIndice).Item("NOTIDO"))
        lcl_TIGEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIGEDO")), "", Datos.Rows(vIndice).Item("TIGEDO"))
        ' LFORMATO and FOLIOELEC are read without a DBNull check, so those columns must hold a
        ' value for the load to succeed.
        lcl_LFORMATO = Datos.Rows(vIndice).Item("LFORMATO")
        lcl_FECHA = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHA")), "#12:00:00#", Datos.Rows(vIndice).Item("FECHA"))
        lcl_NUEMRO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUEMRO")), 0, Datos.Rows(vIndice).Item("NUEMRO"))
        lcl_MEARDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("MEARDO")), "", Datos.Rows(vIndice).Item("MEARDO"))
        lcl_FICO = IIf(IsDBNull(Datos.Rows(vIndice).Item("FICO")), 0, Datos.Rows(vIndice).Item("FICO"))
        lcl_FIAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("FIAD")), 0, Datos.Rows(vIndice).Item("FIAD"))
        lcl_PERMISOS = IIf(IsDBNull(Datos.Rows(vIndice).Item("PERMISOS")), 0, Datos.Rows(vIndice).Item("PERMISOS"))
        lcl_STOCK = IIf(IsDBNull(Datos.Rows(vIndice).Item("STOCK")), "", Datos.Rows(vIndice).Item("STOCK"))
        lcl_TIPOTRANSA = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPOTRANSA")), "", Datos.Rows(vIndice).Item("TIPOTRANSA"))
        lcl_FAMDOCU = IIf(IsDBNull(Datos.Rows(vIndice).Item("FAMDOCU")), "", Datos.Rows(vIndice).Item("FAMDOCU"))
        lcl_TIDOELEC = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIDOELEC")), "", Datos.Rows(vIndice).Item("TIDOELEC"))
        lcl_FOLIOELEC = Datos.Rows(vIndice).Item("FOLIOELEC")

    End Sub

    ''' <summary>
    ''' Example with 3 rows: from index 1 it moves to 2 and loads it; from 2 it sets EOF and stays
    ''' on 2 without reloading. From -1 it moves to row 0; on an empty Datos (-1 &gt;= -1) it only
    ''' sets EOF.
    ''' </summary>
    Public Sub MoveNext()

        'Controlamos que no se produzcan errores al leer por encima del ultimo registro
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If

        'Se controla que no este en situación de BOF y se comienza a recorrer la tabla y se carga sus datos
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)

    End Sub

    ''' <summary>
    ''' At index 0 or -1 it sets BOF and stays put without reloading; otherwise it steps back one
    ''' row and clears EOF.
    ''' </summary>
    Public Sub MovePrevious()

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

    ''' <summary>
    ''' On an empty Datos both flags are set and lcl_Indice is left unchanged.
    ''' </summary>
    Public Sub MoveLast()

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

    ''' <summary>
    ''' Same empty-table rule as MoveLast; otherwise the cursor goes to row 0 and that row is
    ''' loaded.
    ''' </summary>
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

    ''' <summary>
    ''' Nothing gives False for the Boolean fields and Date.MinValue for FECHA; Agregar and Guardar
    ''' compare FECHA with Nothing to detect that unset value.
    ''' </summary>
    Private Sub LimpiaDatos()

        lcl_NUTIDO = 0
        lcl_TIDO = ""
        lcl_NOTIDO = ""
        lcl_TIGEDO = ""
        lcl_LFORMATO = Nothing
        lcl_FECHA = Nothing
        lcl_NUEMRO = 0
        lcl_MEARDO = ""
        lcl_FICO = 0
        lcl_FIAD = 0
        lcl_PERMISOS = 0
        lcl_STOCK = ""
        lcl_TIPOTRANSA = ""
        lcl_FAMDOCU = ""
        lcl_TIDOELEC = ""
        lcl_FOLIOELEC = Nothing

    End Sub

#End Region

#Region "PROPIEDADES DE LOS CAMPOS DE LA TABLA"

    ''' <summary>
    ''' The field properties only read and write the private fields. Changes reach the database only
    ''' through Agregar or Guardar, and reach Datos only after one of those succeeds.
    ''' </summary>
    Public Property NUTIDO As Double
        Set(ByVal Value As Double)
            lcl_NUTIDO = Value
        End Set
        Get
            Return lcl_NUTIDO
        End Get
    End Property

    ''' <summary>
    ''' Changing TIDO changes which row Guardar and Eliminar target, since both match on it.
    ''' </summary>
    Public Property TIDO As String
        Set(ByVal Value As String)
            lcl_TIDO = Value
        End Set
        Get
            Return lcl_TIDO
        End Get
    End Property

    Public Property NOTIDO As String
        Set(ByVal Value As String)
            lcl_NOTIDO = Value
        End Set
        Get
            Return lcl_NOTIDO
        End Get
    End Property

    Public Property TIGEDO As String
        Set(ByVal Value As String)
            lcl_TIGEDO = Value
        End Set
        Get
            Return lcl_TIGEDO
        End Get
    End Property

    Public Property LFORMATO As Boolean
        Set(ByVal Value As Boolean)
            lcl_LFORMATO = Value
        End Set
        Get
            Return lcl_LFORMATO
        End Get
    End Property

    Public Property FECHA As DateTime
        Set(ByVal Value As DateTime)
            lcl_FECHA = Value
        End Set
        Get
            Return lcl_FECHA
        End Get
    End Property

    Public Property NUEMRO As Double
        Set(ByVal Value As Double)
            lcl_NUEMRO = Value
        End Set
        Get
            Return lcl_NUEMRO
        End Get
    End Property

    Public Property MEARDO As String
        Set(ByVal Value As String)
            lcl_MEARDO = Value
        End Set
        Get
            Return lcl_MEARDO
        End Get
    End Property

    Public Property FICO As Integer
        Set(ByVal Value As Integer)
            lcl_FICO = Value
        End Set
        Get
            Return lcl_FICO
        End Get
    End Property

    Public Property FIAD As Integer
        Set(ByVal Value As Integer)
            lcl_FIAD = Value
        End Set
        Get
            Return lcl_FIAD
        End Get
    End Property

    Public Property PERMISOS As Integer
        Set(ByVal Value As Integer)
            lcl_PERMISOS = Value
        End Set
        Get
            Return lcl_PERMISOS
        End Get
    End Property

    Public Property STOCK As String
        Set(ByVal Value As String)
            lcl_STOCK = Value
        End Set
        Get
            Return lcl_STOCK
        End Get
    End Property

    Public Property TIPOTRANSA As String
        Set(ByVal Value As String)
            lcl_TIPOTRANSA = Value
        End Set
        Get
            Return lcl_TIPOTRANSA
        End Get
    End Property

    Public Property FAMDOCU As String
        Set(ByVal Value As String)
            lcl_FAMDOCU = Value
        End Set
        Get
            Return lcl_FAMDOCU
        End Get
    End Property

    Public Property TIDOELEC As String
        Set(ByVal Value As String)
            lcl_TIDOELEC = Value
        End Set
        Get
            Return lcl_TIDOELEC
        End Get
    End Property

    Public Property FOLIOELEC As Boolean
        Set(ByVal Value As Boolean)
            lcl_FOLIOELEC = Value
        End Set
        Get
            Return lcl_FOLIOELEC
        End Get
    End Property

#End Region

#Region "PROPIEDADES LECTURA / GRABACION DE DATOS DE CONEXION"

    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' The value is stored before it is parsed, so text that makes the builder throw leaves
    ''' lcl_ConnectionString changed while oCon keeps its old string. Provider and Data Source are
    ''' read out so ProveedorDeDatos and DireccionDatos reflect the new string.
    ''' </summary>
    Public Property ConnectionString() As String
        Set(ByVal Value As String)

            lcl_ConnectionString = Value

            'Aca analizamos la cadena de conexión para obtener el nombre del proveedor de datos y el origen de los mismos
            Dim oAnalizador As New OleDb.OleDbConnectionStringBuilder(Value)

            lcl_ProveedorDeDatos = oAnalizador.Provider
            lcl_DireccionDatos = oAnalizador.DataSource

            ' Setting ConnectionString on an open SqlConnection throws, so this must run between
            ' database calls.
            oCon.ConnectionString = Value

        End Set
        Get
            ConnectionString = lcl_ConnectionString
        End Get
    End Property

    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property

    ''' <summary>
    ''' The new connection string is built from DireccionDatos alone. Any other keys in the previous
    ''' string, including ParametrosConexion text already appended, are dropped.
    ''' </summary>
    Public Property ProveedorDeDatos() As String
        Set(ByVal Value As String)

            lcl_ProveedorDeDatos = Value

            'Preparo la conexión para el proveedor de datos
            Dim Conn As New OleDb.OleDbConnectionStringBuilder

            Conn.DataSource = lcl_DireccionDatos

            lcl_ConnectionString = Conn.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString

        End Set
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
    End Property

    ''' <summary>
    ''' Same rebuilding as ProveedorDeDatos: only Data Source survives in the new string.
    ''' </summary>
    Public Property DireccionDatos() As String
        Set(ByVal Value As String)

            lcl_DireccionDatos = Value

            'Preparo la conexión para el origen de datos
            Dim Conn As New OleDb.OleDbConnectionStringBuilder

            Conn.DataSource = lcl_DireccionDatos

            lcl_ConnectionString = Conn.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString

        End Set
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
    End Property

    ''' <summary>
    ''' Appended as is by the next EjecutaQry or RecargaDatosTabla, which then empty it so it is
    ''' added only once.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Set(ByVal Value As String)
            lcl_ParametrosConexion = Value
        End Set
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
    End Property

#End Region

#Region "Busqueda"

    'Para buscar en el clsTabla
    'Definiendo cual es la clave primaria de su dataTable
    Public Function Buscar(ByVal sValorClave As String) As Integer

        'Busca el indice en el cual se encuentra el valor clave
        'paso el campoClave hardcodeado
        Dim foundR() As DataRow = Datos.Select("TIDO = '" & Replace(sValorClave, "'", "''") & "'")
        ' Returns the number of rows whose TIDO equals the value; apostrophes are doubled, so A'B
        ' becomes the filter literal 'A''B'. Only the first match is loaded, and lcl_Indice is not
        ' moved to it, so Indice, the Move methods and Cancelar still work from the previous
        ' position.
        Dim iEncontrados As Integer = foundR.Count

        'Si encuentra entonces carga todos los datos al objeto
        If iEncontrados > 0 Then CargaDatos(Datos.Rows.IndexOf(foundR(0)))

        Return iEncontrados

    End Function

    ''' <summary>
    ''' The column name is wrapped in brackets so names with spaces or reserved words still parse in
    ''' the filter; the count and loading rule match the TIDO overload.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer

        'Busca el indice en el cual se encuentra el valor clave
        'paso el campoClave hardcodeado
        Dim foundR() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Dim iEncontrados As Integer = foundR.Count

        'Si encuentra entonces carga todos los datos al objeto
        If iEncontrados > 0 Then CargaDatos(Datos.Rows.IndexOf(foundR(0)))

        Return iEncontrados

    End Function

    ''' <summary>
    ''' The number is placed unquoted, so sCampo should name a column that compares with a number.
    ''' </summary>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer

        'Busca el indice en el cual se encuentra el valor clave
        'paso el campoClave hardcodeado
        Dim foundR() As DataRow = Datos.Select("[" & sCampo & "] = " & CStr(iValorClave))
        Dim iEncontrados As Integer = foundR.Count

        'Si encuentra entonces carga todos los datos al objeto
        If iEncontrados > 0 Then CargaDatos(Datos.Rows.IndexOf(foundR(0)))

        Return iEncontrados

    End Function

    ''' <summary>
    ''' Same as the Integer overload; string concatenation turns the Long into its digits.
    ''' </summary>
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer

        'Busca el indice en el cual se encuentra el valor clave
        'paso el campoClave hardcodeado
        Dim foundR() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Dim iEncontrados As Integer = foundR.Count

        'Si encuentra entonces carga todos los datos al objeto
        If iEncontrados > 0 Then CargaDatos(Datos.Rows.IndexOf(foundR(0)))

        Return iEncontrados

    End Function

    ''' <summary>
    ''' DataTable filters need "." as the decimal separator. Under a comma culture, 2.5 is written
    ''' "2,5" by CStr and CorrigeDecimal turns it into "2.5".
    ''' </summary>
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer

        'Busca el indice en el cual se encuentra el valor clave
        'paso el campoClave hardcodeado
        Dim foundR() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Dim iEncontrados As Integer = foundR.Count

        'Si encuentra entonces carga todos los datos al objeto
        If iEncontrados > 0 Then CargaDatos(Datos.Rows.IndexOf(foundR(0)))

        Return iEncontrados

    End Function

#End Region

#Region "AGREGAR, GUARDAR Y ELIMINAR"

    Private Function NuevoIndice() As Integer

        'Esta función calcula el nuevo indice que debería tener el registro en la tablaS
        Dim iNuevoIndice As Integer = 0

        If Datos.Rows.Count = 0 Then
            iNuevoIndice = 0
        Else
            iNuevoIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If

        NuevoIndice = iNuevoIndice

    End Function

    ''' <summary>
    ''' Inserts the current field values as a new TABTIDO row. It returns the affected row count: 1
    ''' on success, 0 on any error, which is shown in a message box. oCon must be closed on entry,
    ''' since Open sits outside the Try and throws on an open connection.
    ''' </summary>
    Public Function Agregar() As Integer

        'Controlamos que no se pueda agregar dos registros con la misma cuenta
        Dim row As DataRow

        oCon.Open()

        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)

        With oDataAdapter
            .InsertCommand = New SqlClient.SqlCommand("INSERT INTO TABTIDO " & _
                                                    "(NUTIDO,TIDO,NOTIDO," & _
                                                    "TIGEDO,LFORMATO,FECHA," & _
                                                    "NUEMRO,MEARDO,FICO," & _
                                                    "FIAD,PERMISOS,STOCK," & _
                                                    "TIPOTRANSA,FAMDOCU,TIDOELEC," & _
                                                    "FOLIOELEC)" & _
                                                    "VALUES(" & _
                                                    "@NUTIDO,@TIDO,@NOTIDO," & _
                                                    "@TIGEDO,@LFORMATO,@FECHA," & _
                                                    "@NUEMRO,@MEARDO,@FICO," & _
                                                    "@FIAD,@PERMISOS,@STOCK," & _
                                                    "@TIPOTRANSA,@FAMDOCU,@TIDOELEC," & _
                                                    "@FOLIOELEC)", oCon)

            .InsertCommand.Parameters.AddWithValue("@NUTIDO", lcl_NUTIDO)
            ' If(x, "") turns a Nothing string into an empty string, so every text parameter
            ' carries a value.
            .InsertCommand.Parameters.AddWithValue("@TIDO", If(lcl_TIDO, ""))
            .InsertCommand.Parameters.AddWithValue("@NOTIDO", If(lcl_NOTIDO, ""))
            .InsertCommand.Parameters.AddWithValue("@TIGEDO", If(lcl_TIGEDO, ""))
            .InsertCommand.Parameters.AddWithValue("@LFORMATO", lcl_LFORMATO)
            ' An unset FECHA is sent as the text "00:00"; any other FECHA is sent as the date.
            .InsertCommand.Parameters.AddWithValue("@FECHA", If(lcl_FECHA = Nothing, CObj(lcl_FECHA.ToString("HH:mm")), CObj(lcl_FECHA)))
            .InsertCommand.Parameters.AddWithValue("@NUEMRO", lcl_NUEMRO)
            .InsertCommand.Parameters.AddWithValue("@MEARDO", If(lcl_MEARDO, ""))
            .InsertCommand.Parameters.AddWithValue("@FICO", lcl_FICO)
            .InsertCommand.Parameters.AddWithValue("@FIAD", lcl_FIAD)
            .InsertCommand.Parameters.AddWithValue("@PERMISOS", lcl_PERMISOS)
            .InsertCommand.Parameters.AddWithValue("@STOCK", If(lcl_STOCK, ""))
            .InsertCommand.Parameters.AddWithValue("@TIPOTRANSA", If(lcl_TIPOTRANSA, ""))
            .InsertCommand.Parameters.AddWithValue("@FAMDOCU", If(lcl_FAMDOCU, ""))
            .InsertCommand.Parameters.AddWithValue("@TIDOELEC", If(lcl_TIDOELEC, ""))
            .InsertCommand.Parameters.AddWithValue("@FOLIOELEC", lcl_FOLIOELEC)

            Try
                Agregar = .InsertCommand.ExecuteNonQuery()
            Catch EX As Exception
                MsgBox(EX.Message)
                Agregar = 0
            End Try

            .Dispose()

        End With

        oCon.Close()
        ' Nothing was inserted, so Datos is left as it was.
        If Agregar = 0 Then Exit Function

        'Recargamos los datos de la tabla
        If Datos.Rows.Count = 0 Then

            ' An empty cache is reloaded from the table rather than appended to, and MoveFirst
            ' then loads the first row; lcl_Nuevo is not cleared on this branch.
            RecargaDatosTabla()
            MoveFirst()

        Else

            ' Otherwise the row is appended from the fields without a round trip. It keeps the
            ' Added row state, and lcl_Indice is not moved to it.
            row = Datos.NewRow()

            row.BeginEdit()

            row("NUTIDO") = lcl_NUTIDO
            row("TIDO") = lcl_TIDO
            row("NOTIDO") = lcl_NOTIDO
            row("TIGEDO") = lcl_TIGEDO
            row("LFORMATO") = lcl_LFORMATO
            row("FECHA") = lcl_FECHA
            row("NUEMRO") = lcl_NUEMRO
            row("MEARDO") = lcl_MEARDO
            row("FICO") = lcl_FICO
            row("FIAD") = lcl_FIAD
            row("PERMISOS") = lcl_PERMISOS
            row("STOCK") = lcl_STOCK
            row("TIPOTRANSA") = lcl_TIPOTRANSA
            row("FAMDOCU") = lcl_FAMDOCU
            row("TIDOELEC") = lcl_TIDOELEC
            row("FOLIOELEC") = lcl_FOLIOELEC

            row.EndEdit()

            Datos.Rows.Add(row)

            lcl_Nuevo = False

        End If

    End Function

    Public Function Guardar() As Integer

        Dim oFilas() As DataRow

        oCon.Open()

        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)

        With oDataAdapter
            .UpdateCommand = New SqlClient.SqlCommand("UPDATE TABTIDO SET TABTIDO.NUTIDO = @NUTIDO, " & _
                                                    "TABTIDO.TIDO = @TIDO, " & _
                                                    "TABTIDO.NOTIDO = @NOTIDO, " & _
                                                    "TABTIDO.TIGEDO = @TIGEDO, " & _
                                                    "TABTIDO.LFORMATO = @LFORMATO, " & _
                                                    "TABTIDO.FECHA = @FECHA, " & _
                                                    "TABTIDO.NUEMRO = @NUEMRO, " & _
                                                    "TABTIDO.MEARDO = @MEARDO, " & _
                                                    "TABTIDO.FICO = @FICO, " & _
                                                    "TABTIDO.FIAD = @FIAD, " & _
                                                    "TABTIDO.PERMISOS = @PERMISOS, " & _
                                                    "TABTIDO.STOCK = @STOCK, " & _
                                                    "TABTIDO.TIPOTRANSA = @TIPOTRANSA, " & _
                                                    "TABTIDO.FAMDOCU = @FAMDOCU, " & _
                                                    "TABTIDO.TIDOELEC = @TIDOELEC, " & _
                                                    "TABTIDO.FOLIOELEC = @FOLIOELEC " & _
                                                    "WHERE TABTIDO.TIDO = @TIDO", oCon)

            .UpdateCommand.Parameters.AddWithValue("@NUTIDO", lcl_NUTIDO)
            .UpdateCommand.Parameters.AddWithValue("@TIDO", If(lcl_TIDO, ""))
            .UpdateCommand.Parameters.AddWithValue("@NOTIDO", If(lcl_NOTIDO, ""))
            .UpdateCommand.Parameters.AddWithValue("@TIGEDO", If(lcl_TIGEDO, ""))
            .UpdateCommand.Parameters.AddWithValue("@LFORMATO", lcl_LFORMATO)
            ' FECHA follows the same unset-date rule as in Agregar.
            .UpdateCommand.Parameters.AddWithValue("@FECHA", If(lcl_FECHA = Nothing, CObj(lcl_FECHA.ToString("HH:mm")), CObj(lcl_FECHA)))
            .UpdateCommand.Parameters.AddWithValue("@NUEMRO", lcl_NUEMRO)
            .UpdateCommand.Parameters.AddWithValue("@MEARDO", If(lcl_MEARDO, ""))
            .UpdateCommand.Parameters.AddWithValue("@FICO", lcl_FICO)
            .UpdateCommand.Parameters.AddWithValue("@FIAD", lcl_FIAD)
            .UpdateCommand.Parameters.AddWithValue("@PERMISOS", lcl_PERMISOS)
            .UpdateCommand.Parameters.AddWithValue("@STOCK", If(lcl_STOCK, ""))
            .UpdateCommand.Parameters.AddWithValue("@TIPOTRANSA", If(lcl_TIPOTRANSA, ""))
            .UpdateCommand.Parameters.AddWithValue("@FAMDOCU", If(lcl_FAMDOCU, ""))
            .UpdateCommand.Parameters.AddWithValue("@TIDOELEC", If(lcl_TIDOELEC, ""))
            .UpdateCommand.Parameters.AddWithValue("@FOLIOELEC", lcl_FOLIOELEC)

            Try
                Guardar = .UpdateCommand.ExecuteNonQuery
            Catch EX As Exception
                MsgBox(EX.Message)
                Guardar = 0
            End Try

            .Dispose()

        End With

        oCon.Close()
        ' A failed or empty update leaves the cache untouched.
        If Guardar = 0 Then Exit Function

        ' Without a row in Datos with the current TIDO the cache is left as it is. AcceptChanges
        ' then marks the row as unchanged so it does not show as a pending edit.
        oFilas = Datos.Select("TIDO = '" & Replace(lcl_TIDO, "'", "''") & "'")
        If oFilas.Length = 0 Then Exit Function

        'Se actualiza el dataTable de la clase para no hacernos nuevamente la consulta ala BD
        oFilas(0).BeginEdit()

        oFilas(0)("NUTIDO") = lcl_NUTIDO
        oFilas(0)("TIDO") = lcl_TIDO
        oFilas(0)("NOTIDO") = lcl_NOTIDO
        oFilas(0)("TIGEDO") = lcl_TIGEDO
        oFilas(0)("LFORMATO") = lcl_LFORMATO
        oFilas(0)("FECHA") = lcl_FECHA
        oFilas(0)("NUEMRO") = lcl_NUEMRO
        oFilas(0)("MEARDO") = lcl_MEARDO
        oFilas(0)("FICO") = lcl_FICO
        oFilas(0)("FIAD") = lcl_FIAD
        oFilas(0)("PERMISOS") = lcl_PERMISOS
        oFilas(0)("STOCK") = lcl_STOCK
        oFilas(0)("TIPOTRANSA") = lcl_TIPOTRANSA
        oFilas(0)("FAMDOCU") = lcl_FAMDOCU
        oFilas(0)("TIDOELEC") = lcl_TIDOELEC
        oFilas(0)("FOLIOELEC") = lcl_FOLIOELEC

        oFilas(0).EndEdit()
        oFilas(0).AcceptChanges()

    End Function

    ''' <summary>
    ''' Deletes the table rows with the current TIDO and returns how many went, 0 on error. The
    ''' fields keep their values afterwards; oCon must be closed on entry.
    ''' </summary>
    Public Function Eliminar() As Integer

        Dim oFilas() As DataRow
        oCon.Open()

        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)
        oDataAdapter.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM TABTIDO WHERE TIDO = @TIDO", oCon)
        oDataAdapter.DeleteCommand.Parameters.AddWithValue("@TIDO", If(lcl_TIDO, ""))

        Try
            Eliminar = oDataAdapter.DeleteCommand.ExecuteNonQuery()
        Catch EX As Exception
            MsgBox(EX.Message)
            Eliminar = 0
        End Try

        oDataAdapter.Dispose()
        oCon.Close()

        ' The first Datos row with the current TIDO, if any, is removed. lcl_Indice is not
        ' moved, so afterwards it addresses the following row, or lies past the end if the last
        ' row was removed.
        oFilas = Datos.Select("TIDO = '" & Replace(lcl_TIDO, "'", "''") & "'")
        ' Only the first cached match is removed, even if the database deleted several rows.
        If Eliminar > 0 AndAlso oFilas.Length > 0 Then Datos.Rows.Remove(oFilas(0))

    End Function

    ''' <summary>
    ''' Runs SQL text, picking the path from its first six characters in lower case. A SELECT
    ''' refills Datos and returns the rows loaded; INSERT, UPDATE and DELETE return the affected
    ''' count. Text starting any other way, including with leading spaces, matches no case and
    ''' returns 0 after opening and closing oCon. Errors appear in a message box and also give 0.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer

        'Esto es para preservar el acceso con clave si es que existe
        If Not (lcl_ParametrosConexion = "") Then
            ' Appended and then cleared, so the next call does not append it again.
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()

        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)

        Select Case LCase(Left(StringQry, 6))

            Case "select"

                ' An adapter built with empty text already has a SelectCommand on oCon, so only
                ' its text is set here.
                oDataAdapter.SelectCommand.CommandText = StringQry
                ' Rows are cleared so the result replaces the cache. lcl_Indice,
                ' lcl_CantidadRegistros and the fields are not updated, so callers reposition with
                ' a Move method and may call CuentaRegistros.
                Datos.Rows.Clear()

                Try
                    EjecutaQry = oDataAdapter.Fill(Datos)
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try

            Case "insert"

                oDataAdapter.InsertCommand = New SqlClient.SqlCommand(StringQry, oCon)

                Try
                    EjecutaQry = oDataAdapter.InsertCommand.ExecuteNonQuery()
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try

            Case "update"

                oDataAdapter.UpdateCommand = New SqlClient.SqlCommand(StringQry, oCon)

                Try
                    EjecutaQry = oDataAdapter.UpdateCommand.ExecuteNonQuery
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try

            Case "delete"

                oDataAdapter.DeleteCommand = New SqlClient.SqlCommand(StringQry, oCon)

                Try
                    EjecutaQry = oDataAdapter.DeleteCommand.ExecuteNonQuery()
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try

        End Select

        oDataAdapter.Dispose()
        oCon.Close()

    End Function

#End Region

    ''' <summary>
    ''' Field initializers run first, so lcl_ConnectionString already holds sConexion. Only when
    ''' that is empty is a string built from the Data Source and Provider fields, both still empty
    ''' at this point.
    ''' </summary>
    Public Sub New()

        'Para los datos de conexión 
        Dim oAnalizador As New OleDb.OleDbConnectionStringBuilder

        oAnalizador.DataSource = lcl_DireccionDatos
        oAnalizador.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then lcl_ConnectionString = oAnalizador.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString

    End Sub

    ''' <summary>
    ''' Replaces the rows of Datos with every row of TABTIDO and stores the count Fill returns in
    ''' lcl_CantidadRegistros. Fill opens a closed oCon and closes it again; if oCon was already
    ''' open it stays open until the Close below. The cursor is set to 0 or -1 but the fields are
    ''' not loaded, which is why Agregar follows with MoveFirst.
    ''' </summary>
    Public Sub RecargaDatosTabla()

        'Esto es para preservar el acceso con clave si es que existe
        If Not (lcl_ParametrosConexion = "") Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Dim CD As New SqlClient.SqlDataAdapter("SELECT * FROM TABTIDO", oCon)

        ' Clear drops the rows but keeps the columns, so the column names CargaDatos reads still
        ' resolve.
        Datos.Clear()

        lcl_CantidadRegistros = CD.Fill(Datos)

        CD.Dispose()
        oCon.Close()

        'Si existe al menos un registro, establece el indice en 0
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub

    ''' <summary>
    ''' Resynchronises lcl_CantidadRegistros with Datos after changes that bypass RecargaDatosTabla,
    ''' such as Agregar, Eliminar or a SELECT through EjecutaQry.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    'Aca rutina para cambiar el formato de numeros para consultasSQL
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String

        Dim vConvertido As String = ""
        Dim pActual As String

        ' Rewrites the culture's decimal separator as "." for filter expressions; with "," as
        ' separator, "12,75" becomes "12.75".
        pActual = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If pActual <> "." Then
            vConvertido = Replace(vOriginal, pActual, ".")
        Else
            vConvertido = vOriginal
        End If

        CorrigeDecimal = vConvertido

    End Function

    ''' <summary>
    ''' CStr formats with the current culture, so the separator is swapped afterward; under a comma
    ''' culture, 1.5 becomes "1,5" and then "1.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String 'single, suple, flotar

        Dim vConvertido As String = ""
        Dim pActual As String

        pActual = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If pActual <> "." Then
            vConvertido = CStr(vOriginal)
            vConvertido = Replace(vConvertido, pActual, ".")
        Else
            vConvertido = CStr(vOriginal)
        End If

        CorrigeDecimal = vConvertido

    End Function

    ''' <summary>
    ''' Used by the Double overload of Buscar; same conversion as the Single version.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String 'single, suple, flotar

        Dim vConvertido As String = ""
        Dim pActual As String

        pActual = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If pActual <> "." Then
            vConvertido = CStr(vOriginal)
            vConvertido = Replace(vConvertido, pActual, ".")
        Else
            vConvertido = CStr(vOriginal)
        End If

        CorrigeDecimal = vConvertido

    End Function

End Class
