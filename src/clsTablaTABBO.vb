' Keeps an in-memory copy of table TABBO in the DataTable Datos and shows one record at a time
' through a cursor, lcl_Indice, whose row CargaDatos copies into the private lcl_ fields.
' RecargaDatosTabla fills Datos with SELECT * FROM TABBO, the Move methods, Indice and Buscar pick
' a row, and the public properties read or edit the copied values. Agregar, Guardar and Eliminar
' send those values to the database through parameterized commands on the shared connection oCon,
' keyed by KOSU, and then patch Datos to match instead of reloading it. EjecutaQry runs free SQL
' text and, for a SELECT, replaces the rows of Datos. Agregar, Guardar, Eliminar and EjecutaQry
' open oCon themselves and close it afterwards, so it must be closed before any of them is called.
Imports System.Data.OleDb
Imports System.Data.sqlClient

Public Class clsTablaTABBO
    ''' <summary>
    ''' Holds sConexion when the object is built; the constructor replaces it only when that value
    ''' is empty.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    Private lcl_Tabla As String = "TABBO"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means there is no current row; RecargaDatosTabla, the Move methods and Indice set it, but
    ''' Buscar does not.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Row count as of the last RecargaDatosTabla or CuentaRegistros. Rows appended by Agregar, and
    ''' changes made by Eliminar and EjecutaQry, do not update it, unlike Count, which reads Datos
    ''' live.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' Only the Move methods change BOF and EOF; both start False and keep their last value across
    ''' reloads and Indice changes.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' Expected to hold SqlParameter objects; EjecutaQry attaches them to its select command on
    ''' every call and detaches them afterwards, but never empties the collection.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property

    Private lcl_CampoClave As String = "KOSU"

    ''' <summary>
    ''' Cached rows of TABBO. CargaDatos reads from it, and Agregar, Guardar and Eliminar edit it
    ''' after a successful command, so it can drift from the database when anything else writes the
    ''' table.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Single connection shared by all database methods. The constructor, the connection-string
    ''' properties, EjecutaQry and RecargaDatosTabla keep its string in step with
    ''' lcl_ConnectionString.
    ''' </summary>
    Public oCon As New SqlConnection
    ''' <summary>
    ''' One field per TABBO column this class handles. CargaDatos fills them from the current row,
    ''' LimpiaDatos resets them, and AgregaParametros sends all 24 to the database.
    ''' </summary>
    Private lcl_EMPRESA As String
    Private lcl_KOSU As String
    Private lcl_KOBO As String
    Private lcl_KOFUBO As String
    Private lcl_NOKOBO As String
    Private lcl_DIBO As String
    Private lcl_FOBO As String
    Private lcl_NOEXPLOSI As Boolean
    Private lcl_SINLOTE As Boolean
    Private lcl_SINUBIC As Boolean
    Private lcl_BUSCAUBIC As String
    Private lcl_TIPOBODE As String
    Private lcl_CAPCARKG As Double
    Private lcl_CAPCARLT As Double
    Private lcl_KOENBODE As String
    Private lcl_KOPA As String
    Private lcl_KOMR As String
    Private lcl_MODELO As String
    Private lcl_FFABRIC As Date
    Private lcl_NROMOTOR As String
    Private lcl_TIPOCOMBUS As String
    Private lcl_COLOR As String
    Private lcl_BUSCAUBICE As String
    Private lcl_KOBODEPEN As String

    ''' <summary>
    ''' NuevoRegistro sets it. Cancelar clears it, and so does Agregar when it appends the new row
    ''' to Datos.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False
    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    ''' <summary>
    ''' Blanks the fields for a new record but leaves lcl_Indice where it was, so Cancelar returns
    ''' to the row that was current before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
        ' The fields are reloaded from the current row; Datos keeps its cached rows.
    End Sub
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

    ''' <summary>
    ''' Setting it moves the cursor and loads that row. Only values above lcl_CantidadRegistros are
    ''' ignored. With 5 rows, 5 passes the test and is stored, and CargaDatos then leaves every
    ''' field cleared; negative values behave the same way. BOF and EOF are not updated.
    ''' </summary>
    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal value As Integer)
            If value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property

    ''' <summary>
    ''' Clears every field first, so empty Datos or an out-of-range index leaves the fields blank
    ''' rather than holding the previous row. Each column is copied only if Datos has it, so after
    ''' EjecutaQry loads a narrower SELECT the absent fields keep their cleared values. DBNull
    ''' becomes an empty string or 0.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)

        LimpiaDatos()

        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        If Datos.Columns.Contains("EMPRESA") Then
            lcl_EMPRESA = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMPRESA")), "", Datos.Rows(vIndice).Item("EMPRESA"))
        End If
        If Datos.Columns.Contains("KOSU") Then
            lcl_KOSU = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOSU")), "", Datos.Rows(vIndice).Item("KOSU"))
        End If
        If Datos.Columns.Contains("KOBO") Then
            lcl_KOBO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOBO")), "", Datos.Rows(vIndice).Item("KOBO"))
        End If
        If Datos.Columns.Contains("KOFUBO") Then
            lcl_KOFUBO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFUBO")), "", Datos.Rows(vIndice).Item("KOFUBO"))
        End If
        If Datos.Columns.Contains("NOKOBO") Then
            lcl_NOKOBO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOBO")), "", Datos.Rows(vIndice).Item("NOKOBO"))
        End If
        If Datos.Columns.Contains("DIBO") Then
            lcl_DIBO = IIf(IsDBNull(Datos.Rows(vIndice).Item("DIBO")), "", Datos.Rows(vIndice).Item("DIBO"))
        End If
        If Datos.Columns.Contains("FOBO") Then
            lcl_FOBO = IIf(IsDBNull(Datos.Rows(vIndice).Item("FOBO")), "", Datos.Rows(vIndice).Item("FOBO"))
        End If
        If Datos.Columns.Contains("NOEXPLOSI") Then
            ' The three Boolean columns are assigned without the DBNull test used for the others,
            ' so a null in any of them raises a cast exception here.
            lcl_NOEXPLOSI = Datos.Rows(vIndice).Item("NOEXPLOSI")
        End If
        If Datos.Columns.Contains("SINLOTE") Then
            lcl_SINLOTE = Datos.Rows(vIndice).Item("SINLOTE")
        End If
        If Datos.Columns.Contains("SINUBIC") Then
            lcl_SINUBIC = Datos.Rows(vIndice).Item("SINUBIC")
        End If
        If Datos.Columns.Contains("BUSCAUBIC") Then
            lcl_BUSCAUBIC = IIf(IsDBNull(Datos.Rows(vIndice).Item("BUSCAUBIC")), "", Datos.Rows(vIndice).Item("BUSCAUBIC"))
        End If
        If Datos.Columns.Contains("TIPOBODE") Then
            lcl_TIPOBODE = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPOBODE")), "", Datos.Rows(vIndice).Item("TIPOBODE"))
        End If
        If Datos.Columns.Contains("CAPCARKG") Then
            lcl_CAPCARKG = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPCARKG")), 0, Datos.Rows(vIndice).Item("CAPCARKG"))
        End If
        If Datos.Columns.Contains("CAPCARLT") Then
            lcl_CAPCARLT = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPCARLT")), 0, Datos.Rows(vIndice).Item("CAPCARLT"))
        End If
        If Datos.Columns.Contains("KOENBODE") Then
            lcl_KOENBODE = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOENBODE")), "", Datos.Rows(vIndice).Item("KOENBODE"))
        End If
        If Datos.Columns.Contains("KOPA") Then
            lcl_KOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOPA")), "", Datos.Rows(vIndice).Item("KOPA"))
        End If
        If Datos.Columns.Contains("KOMR") Then
            lcl_KOMR = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOMR")), "", Datos.Rows(vIndice).Item("KOMR"))
        End If
        If Datos.Columns.Contains("MODELO") Then
            lcl_MODELO = IIf(IsDBNull(Datos.Rows(vIndice).Item("MODELO")), "", Datos.Rows(vIndice).Item("MODELO"))
        End If
        If Datos.Columns.Contains("FFABRIC") Then
            lcl_FFABRIC = IIf(IsDBNull(Datos.Rows(vIndice).Item("FFABRIC")), "#12:00:00#", Datos.Rows(vIndice).Item("FFABRIC"))
        End If
        If Datos.Columns.Contains("NROMOTOR") Then
            lcl_NROMOTOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("NROMOTOR")), "", Datos.Rows(vIndice).Item("NROMOTOR"))
        End If
        If Datos.Columns.Contains("TIPOCOMBUS") Then
            lcl_TIPOCOMBUS = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPOCOMBUS")), "", Datos.Rows(vIndice).Item("TIPOCOMBUS"))
        End If
        If Datos.Columns.Contains("COLOR") Then
            lcl_COLOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("COLOR")), "", Datos.Rows(vIndice).Item("COLOR"))
        End If
        If Datos.Columns.Contains("BUSCAUBICE") Then
            lcl_BUSCAUBICE = IIf(IsDBNull(Datos.Rows(vIndice).Item("BUSCAUBICE")), "", Datos.Rows(vIndice).Item("BUSCAUBICE"))
        End If
        If Datos.Columns.Contains("KOBODEPEN") Then
            lcl_KOBODEPEN = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOBODEPEN")), "", Datos.Rows(vIndice).Item("KOBODEPEN"))
        End If

    End Sub

    ''' <summary>
    ''' When already on the last row, or when Datos is empty (-1 &gt;= -1), it sets EOF without
    ''' moving. With 3 rows, index 1 moves to 2 with EOF still False; only the next call sets EOF,
    ''' keeping index 2 and its field values.
    ''' </summary>
    Public Overloads Sub MoveNext()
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

    ''' <summary>
    ''' Mirrors MoveNext: from index 0, or from -1 on an empty table, it only sets BOF and keeps the
    ''' current fields.
    ''' </summary>
    Public Overloads Sub MovePrevious()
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

    ''' <summary>
    ''' On an empty table both flags are set, and lcl_Indice and the fields are left unchanged.
    ''' </summary>
    Public Overloads Sub MoveLast()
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
    ''' Follows the same empty-table rule as MoveLast.
    ''' </summary>
    Public Overloads Sub MoveFirst()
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
    ''' Resets every field to the default for its type. The date literal is midnight of 1 January of
    ''' year 1, the same value as an unassigned Date.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_EMPRESA = ""
        lcl_KOSU = ""
        lcl_KOBO = ""
        lcl_KOFUBO = ""
        lcl_NOKOBO = ""
        lcl_DIBO = ""
        lcl_FOBO = ""
        lcl_NOEXPLOSI = False
        lcl_SINLOTE = False
        lcl_SINUBIC = False
        lcl_BUSCAUBIC = ""
        lcl_TIPOBODE = ""
        lcl_CAPCARKG = 0
        lcl_CAPCARLT = 0
        lcl_KOENBODE = ""
        lcl_KOPA = ""
        lcl_KOMR = ""
        lcl_MODELO = ""
        lcl_FFABRIC = #12:00:00 AM#
        lcl_NROMOTOR = ""
        lcl_TIPOCOMBUS = ""
        lcl_COLOR = ""
        lcl_BUSCAUBICE = ""
        lcl_KOBODEPEN = ""

    End Sub
    Public Property EMPRESA() As String
        Get
            Return lcl_EMPRESA
        End Get
        Set(ByVal value As String)
            lcl_EMPRESA = value
        End Set
    End Property

    Public Property KOSU() As String
        Get
            Return lcl_KOSU
        End Get
        Set(ByVal value As String)
            lcl_KOSU = value
        End Set
    End Property

    Public Property KOBO() As String
        Get
            Return lcl_KOBO
        End Get
        Set(ByVal value As String)
            lcl_KOBO = value
        End Set
    End Property

    Public Property KOFUBO() As String
        Get
            Return lcl_KOFUBO
        End Get
        Set(ByVal value As String)
            lcl_KOFUBO = value
        End Set
    End Property

    Public Property NOKOBO() As String
        Get
            Return lcl_NOKOBO
        End Get
        Set(ByVal value As String)
            lcl_NOKOBO = value
        End Set
    End Property

    Public Property DIBO() As String
        Get
            Return lcl_DIBO
        End Get
        Set(ByVal value As String)
            lcl_DIBO = value
        End Set
    End Property

    Public Property FOBO() As String
        Get
            Return lcl_FOBO
        End Get
        Set(ByVal value As String)
            lcl_FOBO = value
        End Set
    End Property

    Public Property NOEXPLOSI() As Boolean
        Get
            Return lcl_NOEXPLOSI
        End Get
        Set(ByVal value As Boolean)
            lcl_NOEXPLOSI = value
        End Set
    End Property

    Public Property SINLOTE() As Boolean
        Get
            Return lcl_SINLOTE
        End Get
        Set(ByVal value As Boolean)
            lcl_SINLOTE = value
        End Set
    End Property

    Public Property SINUBIC() As Boolean
        Get
            Return lcl_SINUBIC
        End Get
        Set(ByVal value As Boolean)
            lcl_SINUBIC = value
        End Set
    End Property

    Public Property BUSCAUBIC() As String
        Get
            Return lcl_BUSCAUBIC
        End Get
        Set(ByVal value As String)
            lcl_BUSCAUBIC = value
        End Set
    End Property

    Public Property TIPOBODE() As String
        Get
            Return lcl_TIPOBODE
        End Get
        Set(ByVal value As String)
            lcl_TIPOBODE = value
        End Set
    End Property

    Public Property CAPCARKG() As Double
        Get
            Return lcl_CAPCARKG
        End Get
        Set(ByVal value As Double)
            lcl_CAPCARKG = value
        End Set
    End Property

    Public Property CAPCARLT() As Double
        Get
            Return lcl_CAPCARLT
        End Get
        Set(ByVal value As Double)
            lcl_CAPCARLT = value
        End Set
    End Property

    Public Property KOENBODE() As String
        Get
            Return lcl_KOENBODE
        End Get
        Set(ByVal value As String)
            lcl_KOENBODE = value
        End Set
    End Property


    Public Property KOPA() As String
        Get
            Return lcl_KOPA
        End Get
        Set(ByVal value As String)
            lcl_KOPA = value
        End Set
    End Property


    Public Property KOMR() As String
        Get
            Return lcl_KOMR
        End Get
        Set(ByVal value As String)
            lcl_KOMR = value
        End Set
    End Property


    Public Property MODELO() As String
        Get
            Return lcl_MODELO
        End Get
        Set(ByVal value As String)
            lcl_MODELO = value
        End Set
    End Property


    Public Property FFABRIC() As Date
        Get
            Return lcl_FFABRIC
        End Get
        Set(ByVal value As Date)
            lcl_FFABRIC = value
        End Set
    End Property


    Public Property NROMOTOR() As String
        Get
            Return lcl_NROMOTOR
        End Get
        Set(ByVal value As String)
            lcl_NROMOTOR = value
        End Set
    End Property


    Public Property TIPOCOMBUS() As String
        Get
            Return lcl_TIPOCOMBUS
        End Get
        Set(ByVal value As String)
            lcl_TIPOCOMBUS = value
        End Set
    End Property


    Public Property COLOR() As String
        Get
            Return lcl_COLOR
        End Get
        Set(ByVal value As String)
            lcl_COLOR = value
        End Set
    End Property


    Public Property BUSCAUBICE() As String
        Get
            Return lcl_BUSCAUBICE
        End Get
        Set(ByVal value As String)
            lcl_BUSCAUBICE = value
        End Set
    End Property


    Public Property KOBODEPEN() As String
        Get
            Return lcl_KOBODEPEN
        End Get
        Set(ByVal value As String)
            lcl_KOBODEPEN = value
        End Set
    End Property


    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' Setting it parses the string with OleDbConnectionStringBuilder only to copy its Provider and
    ''' Data Source keys into ProveedorDeDatos and DireccionDatos; oCon receives the full string
    ''' unchanged.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value

            Dim Strbuild As New OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = Strbuild.Provider
            lcl_DireccionDatos = Strbuild.DataSource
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
            ' Setting this, or DireccionDatos, rebuilds the connection string from Data Source
            ' alone; the provider is kept only in ProveedorDeDatos, as SqlConnection takes no
            ' Provider key. Every other key, such as credentials or database name, is
            ' dropped, and oCon gets the new string.
            lcl_ProveedorDeDatos = value

            Dim CadenaConexion As OleDbConnectionStringBuilder
            CadenaConexion = New System.Data.OleDb.OleDbConnectionStringBuilder
            CadenaConexion.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = CadenaConexion.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString

        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the connection string from the new Data Source, as ProveedorDeDatos does, and
    ''' leaves lcl_ProveedorDeDatos unchanged.
    ''' </summary>
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            Dim CadenaConexion As OleDbConnectionStringBuilder
            CadenaConexion = New System.Data.OleDb.OleDbConnectionStringBuilder
            CadenaConexion.DataSource = lcl_DireccionDatos

            lcl_ConnectionString = CadenaConexion.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString

        End Set
    End Property

    ''' <summary>
    ''' The next EjecutaQry or RecargaDatosTabla appends this text to the connection string once, as
    ''' is and with no separator added, and then empties it. The text must therefore carry its own
    ''' leading separator.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property

    ''' <summary>
    ''' Filters Datos with DataTable.Select, doubling single quotes so the value stays one string
    ''' literal; O'Neil becomes 'O''Neil'. It returns the match count and loads the first match into
    ''' the fields, but lcl_Indice does not move, so the Move methods and Cancelar still start from
    ''' the old cursor row. With no match the fields stay as they were.
    ''' </summary>
    Public Overloads Function Buscar(ByVal sValorClave As String) As Integer
        Dim aResultados() As DataRow
        aResultados = Datos.Select("KOSU = '" & Replace(sValorClave, "'", "''") & "' ")
        Buscar = aResultados.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultados(0)))
    End Function

    ''' <summary>
    ''' Works like the first overload on any column. sCampo goes in without brackets, so it must be
    ''' a plain column name the Select expression accepts.
    ''' </summary>
    Public Overloads Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer

        Dim aResultados() As DataRow
        aResultados = Datos.Select(sCampo & " = '" & Replace(sValorClave, "'", "''") & "'")
        Buscar = aResultados.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultados(0)))
    End Function

    ''' <summary>
    ''' The numeric overloads compare without quotes and put the column name in brackets.
    ''' </summary>
    Public Overloads Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim aResultados() As DataRow
        aResultados = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Buscar = aResultados.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultados(0)))
    End Function

    Public Overloads Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim aResultados() As DataRow
        aResultados = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Buscar = aResultados.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultados(0)))
    End Function

    ''' <summary>
    ''' The value becomes text with a '.' decimal point, which DataTable expressions expect whatever
    ''' the culture. Under a ',' culture, 2.5 gives [CAPCARKG] = 2.5, not 2,5.
    ''' </summary>
    Public Overloads Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim aResultados() As DataRow
        aResultados = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Buscar = aResultados.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultados(0)))
    End Function

    ''' <summary>
    ''' Returns 0 for an empty Datos; otherwise it returns the first column of the last cached row
    ''' plus one, converted late-bound, so 41 gives 42. The result depends on row order, not on the
    ''' largest value.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        NuevoIndice = 0
        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
        Else
            NuevoIndice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If
    End Function

    ''' <summary>
    ''' Adds 24 parameters whose names match the INSERT and UPDATE texts. AddWithValue infers each
    ''' SQL type from the .NET type of the field: String, Boolean, Double or Date.
    ''' </summary>
    Private Sub AgregaParametros(ByVal oComando As SqlCommand)
        oComando.Parameters.AddWithValue("@EMPRESA", lcl_EMPRESA)
        oComando.Parameters.AddWithValue("@KOSU", lcl_KOSU)
        oComando.Parameters.AddWithValue("@KOBO", lcl_KOBO)
        oComando.Parameters.AddWithValue("@KOFUBO", lcl_KOFUBO)
        oComando.Parameters.AddWithValue("@NOKOBO", lcl_NOKOBO)
        oComando.Parameters.AddWithValue("@DIBO", lcl_DIBO)
        oComando.Parameters.AddWithValue("@FOBO", lcl_FOBO)
        oComando.Parameters.AddWithValue("@NOEXPLOSI", lcl_NOEXPLOSI)
        oComando.Parameters.AddWithValue("@SINLOTE", lcl_SINLOTE)
        oComando.Parameters.AddWithValue("@SINUBIC", lcl_SINUBIC)
        oComando.Parameters.AddWithValue("@BUSCAUBIC", lcl_BUSCAUBIC)
        oComando.Parameters.AddWithValue("@TIPOBODE", lcl_TIPOBODE)
        oComando.Parameters.AddWithValue("@CAPCARKG", lcl_CAPCARKG)
        oComando.Parameters.AddWithValue("@CAPCARLT", lcl_CAPCARLT)
        oComando.Parameters.AddWithValue("@KOENBODE", lcl_KOENBODE)
        oComando.Parameters.AddWithValue("@KOPA", lcl_KOPA)
        oComando.Parameters.AddWithValue("@KOMR", lcl_KOMR)
        oComando.Parameters.AddWithValue("@MODELO", lcl_MODELO)
        oComando.Parameters.AddWithValue("@FFABRIC", lcl_FFABRIC)
        oComando.Parameters.AddWithValue("@NROMOTOR", lcl_NROMOTOR)
        oComando.Parameters.AddWithValue("@TIPOCOMBUS", lcl_TIPOCOMBUS)
        oComando.Parameters.AddWithValue("@COLOR", lcl_COLOR)
        oComando.Parameters.AddWithValue("@BUSCAUBICE", lcl_BUSCAUBICE)
        oComando.Parameters.AddWithValue("@KOBODEPEN", lcl_KOBODEPEN)
        ' SqlClient treats a parameter whose Value is Nothing as not supplied, and the command
        ' then fails. String fields set to Nothing through a property are therefore sent as empty
        ' strings.
        For Each P As SqlParameter In oComando.Parameters
            If P.Value Is Nothing Then P.Value = ""
        Next
    End Sub

    ''' <summary>
    ''' Inserts the current fields as a new TABBO row and returns the rows affected, or 0 after
    ''' showing the error. Open is outside the Try, so a connection failure reaches the caller.
    ''' </summary>
    Public Function Agregar() As Integer

        oCon.Open()
        Dim oCmd As SqlDataAdapter
        ' The adapter only holds the command; ExecuteNonQuery runs it directly on the already open
        ' oCon.
        oCmd = New SqlDataAdapter("", oCon)

        Dim StringQry = "INSERT INTO TABBO (EMPRESA,KOSU,KOBO,KOFUBO,NOKOBO,DIBO,FOBO,NOEXPLOSI,SINLOTE,SINUBIC,BUSCAUBIC,TIPOBODE,CAPCARKG,CAPCARLT,KOENBODE,KOPA,KOMR,MODELO,FFABRIC,NROMOTOR,TIPOCOMBUS,COLOR,BUSCAUBICE,KOBODEPEN)" & _
                "VALUES(@EMPRESA,@KOSU,@KOBO,@KOFUBO,@NOKOBO,@DIBO,@FOBO,@NOEXPLOSI,@SINLOTE,@SINUBIC,@BUSCAUBIC,@TIPOBODE," & _
                "@CAPCARKG,@CAPCARLT,@KOENBODE,@KOPA,@KOMR,@MODELO,@FFABRIC,@NROMOTOR,@TIPOCOMBUS,@COLOR,@BUSCAUBICE,@KOBODEPEN)"

        oCmd.InsertCommand = New SqlCommand(StringQry, oCon)
        AgregaParametros(oCmd.InsertCommand)

        Try
            Agregar = oCmd.InsertCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Agregar = 0
        End Try

        oCmd.Dispose()
        oCon.Close()


        ' An empty Datos may have no columns yet, so instead of building a row this branch reloads
        ' the whole table and moves to the first row. It does so even when the insert failed, and
        ' it leaves lcl_Nuevo as it was.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        ElseIf Agregar > 0 Then
            Dim nRow As DataRow
            nRow = Datos.NewRow
            nRow.BeginEdit()
            nRow.Item("EMPRESA") = lcl_EMPRESA
            nRow.Item("KOSU") = lcl_KOSU
            nRow.Item("KOBO") = lcl_KOBO
            nRow.Item("KOFUBO") = lcl_KOFUBO
            nRow.Item("NOKOBO") = lcl_NOKOBO
            nRow.Item("DIBO") = lcl_DIBO
            nRow.Item("FOBO") = lcl_FOBO
            nRow.Item("NOEXPLOSI") = lcl_NOEXPLOSI
            nRow.Item("SINLOTE") = lcl_SINLOTE
            nRow.Item("SINUBIC") = lcl_SINUBIC
            nRow.Item("BUSCAUBIC") = lcl_BUSCAUBIC
            nRow.Item("TIPOBODE") = lcl_TIPOBODE
            nRow.Item("CAPCARKG") = lcl_CAPCARKG
            nRow.Item("CAPCARLT") = lcl_CAPCARLT
            nRow.Item("KOENBODE") = lcl_KOENBODE
            nRow.Item("KOPA") = lcl_KOPA
            nRow.Item("KOMR") = lcl_KOMR
            nRow.Item("MODELO") = lcl_MODELO
            nRow.Item("FFABRIC") = lcl_FFABRIC
            nRow.Item("NROMOTOR") = lcl_NROMOTOR
            nRow.Item("TIPOCOMBUS") = lcl_TIPOCOMBUS
            nRow.Item("COLOR") = lcl_COLOR
            nRow.Item("BUSCAUBICE") = lcl_BUSCAUBICE
            nRow.Item("KOBODEPEN") = lcl_KOBODEPEN
            nRow.EndEdit()
            Datos.Rows.Add(nRow)
            lcl_Nuevo = False
        End If
        Return Agregar
    End Function

    ''' <summary>
    ''' Writes the fields to every TABBO row whose KOSU equals lcl_KOSU and returns the rows
    ''' affected, or 0 after showing the error.
    ''' </summary>
    Public Function Guardar() As Integer
        oCon.Open()
        Dim oCmd As SqlDataAdapter
        oCmd = New SqlDataAdapter("", oCon)

        ' @KOSU is both the new value and the WHERE key, so KOSU itself cannot be changed here.
        ' Editing it first makes the update target the rows that already carry the new key.
        Dim StringQry = "UPDATE TABBO SET TABBO.EMPRESA = @EMPRESA, TABBO.KOSU = @KOSU, TABBO.KOBO = @KOBO, TABBO.KOFUBO = @KOFUBO, TABBO.NOKOBO = @NOKOBO, TABBO.DIBO = @DIBO, TABBO.FOBO = @FOBO, TABBO.NOEXPLOSI = @NOEXPLOSI, " & _
            "TABBO.SINLOTE = @SINLOTE, TABBO.SINUBIC = @SINUBIC, TABBO.BUSCAUBIC = @BUSCAUBIC, TABBO.TIPOBODE = @TIPOBODE, TABBO.CAPCARKG = @CAPCARKG, TABBO.CAPCARLT = @CAPCARLT, " & _
            "TABBO.KOENBODE = @KOENBODE, TABBO.KOPA = @KOPA, TABBO.KOMR = @KOMR, TABBO.MODELO = @MODELO, TABBO.FFABRIC = @FFABRIC, TABBO.NROMOTOR = @NROMOTOR, TABBO.TIPOCOMBUS = @TIPOCOMBUS, " & _
            "TABBO.COLOR = @COLOR, TABBO.BUSCAUBICE = @BUSCAUBICE, TABBO.KOBODEPEN = @KOBODEPEN WHERE TABBO.KOSU = @KOSU"

        oCmd.UpdateCommand = New SqlCommand(StringQry, oCon)
        AgregaParametros(oCmd.UpdateCommand)

        Try
            Guardar = oCmd.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Guardar = 0
        End Try

        oCmd.Dispose()
        oCon.Close()
        ' Datos is touched only when the database changed.
        If Guardar = 0 Then Return Guardar

        Dim Dr() As DataRow
        ' Only the first cached row with that key is refreshed. AcceptChanges marks it Unchanged
        ' so it matches the stored state.
        Dr = Datos.Select("KOSU = '" & Replace(lcl_KOSU, "'", "''") & "'")
        If Dr.Length = 0 Then Return Guardar
        Dr(0).BeginEdit()
        Dr(0).Item("EMPRESA") = lcl_EMPRESA
        Dr(0).Item("KOSU") = lcl_KOSU
        Dr(0).Item("KOBO") = lcl_KOBO
        Dr(0).Item("KOFUBO") = lcl_KOFUBO
        Dr(0).Item("NOKOBO") = lcl_NOKOBO
        Dr(0).Item("DIBO") = lcl_DIBO
        Dr(0).Item("FOBO") = lcl_FOBO
        Dr(0).Item("NOEXPLOSI") = lcl_NOEXPLOSI
        Dr(0).Item("SINLOTE") = lcl_SINLOTE
        Dr(0).Item("SINUBIC") = lcl_SINUBIC
        Dr(0).Item("BUSCAUBIC") = lcl_BUSCAUBIC
        Dr(0).Item("TIPOBODE") = lcl_TIPOBODE
        Dr(0).Item("CAPCARKG") = lcl_CAPCARKG
        Dr(0).Item("CAPCARLT") = lcl_CAPCARLT
        Dr(0).Item("KOENBODE") = lcl_KOENBODE
        Dr(0).Item("KOPA") = lcl_KOPA
        Dr(0).Item("KOMR") = lcl_KOMR
        Dr(0).Item("MODELO") = lcl_MODELO
        Dr(0).Item("FFABRIC") = lcl_FFABRIC
        Dr(0).Item("NROMOTOR") = lcl_NROMOTOR
        Dr(0).Item("TIPOCOMBUS") = lcl_TIPOCOMBUS
        Dr(0).Item("COLOR") = lcl_COLOR
        Dr(0).Item("BUSCAUBICE") = lcl_BUSCAUBICE
        Dr(0).Item("KOBODEPEN") = lcl_KOBODEPEN
        Dr(0).EndEdit()
        Dr(0).AcceptChanges()
    End Function

    ''' <summary>
    ''' Deletes every TABBO row with the current KOSU. If(lcl_KOSU, "") keeps the parameter from
    ''' being Nothing, for the reason given in AgregaParametros.
    ''' </summary>
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim oCmd As SqlDataAdapter
        oCmd = New SqlDataAdapter("", oCon)

        oCmd.DeleteCommand = New SqlCommand("DELETE FROM TABBO WHERE KOSU = @KOSU", oCon)
        oCmd.DeleteCommand.Parameters.AddWithValue("@KOSU", If(lcl_KOSU, ""))

        Try
            Eliminar = oCmd.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Eliminar = 0
        End Try

        oCmd.Dispose()
        oCon.Close()

        Dim Dr() As DataRow
        Dr = Datos.Select("KOSU = '" & Replace(lcl_KOSU, "'", "''") & "'")
        ' Removes the first matching cached row only after a successful delete. The fields still
        ' hold the deleted record and lcl_Indice is not adjusted, so it may now point at the
        ' following row or past the end.
        If Eliminar > 0 AndAlso Dr.Length > 0 Then Datos.Rows.Remove(Dr(0))
    End Function

    ''' <summary>
    ''' Runs free SQL text and returns the rows filled or affected; an error is shown and gives 0.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        EjecutaQry = 0

        ' The connection parameters are appended once and then forgotten, so later calls reuse the
        ' extended string.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()

        Dim oCmd As SqlDataAdapter
        oCmd = New SqlDataAdapter("", oCon)
        Dim P As SqlParameter
        ' Parameters from Parametros go on the SelectCommand only, so INSERT, UPDATE and DELETE
        ' texts run without them.
        For Each P In lcl_Parametros
            oCmd.SelectCommand.Parameters.Add(P)
        Next

        ' The kind of statement is chosen from the first six characters, lower-cased. " SELECT"
        ' with a leading space, or a statement starting with WITH or EXEC, matches no case, so
        ' nothing runs and 0 is returned.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oCmd.SelectCommand.CommandText = StringQry
                ' Only rows are cleared: existing columns stay and Fill adds any new ones.
                ' lcl_Indice and lcl_CantidadRegistros keep their values.
                Datos.Rows.Clear()
                Try
                    EjecutaQry = oCmd.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "insert"
                oCmd.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = oCmd.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                oCmd.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = oCmd.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                oCmd.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = oCmd.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' An SqlParameter can belong to only one collection, so the parameters are detached here;
        ' the same Parametros objects can then be added again on the next call.
        oCmd.SelectCommand.Parameters.Clear()
        oCmd.Dispose()
        oCon.Close()
    End Function

    ''' <summary>
    ''' Field initializers have already run, so lcl_ConnectionString holds sConexion. Only when that
    ''' is empty is it replaced by a string built from the current address and provider fields.
    ''' </summary>
    Public Sub New()
        Dim CadenaConexion As New OleDbConnectionStringBuilder
        CadenaConexion.DataSource = lcl_DireccionDatos
        CadenaConexion.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = CadenaConexion.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    ''' <summary>
    ''' Loads the whole table into Datos and sets the cursor to row 0, or to -1 when empty. It does
    ''' not call CargaDatos, so the fields keep their values until a Move method or Indice loads a
    ''' row.
    ''' </summary>
    Public Sub RecargaDatosTabla()

        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' Fill opens oCon itself when it is closed and closes it again afterwards; Datos.Clear
        ' removes rows but keeps columns.
        Dim oCmd As New SqlDataAdapter("SELECT * FROM TABBO", oCon)
        Datos.Clear()
        lcl_CantidadRegistros = oCmd.Fill(Datos)
        oCmd.Dispose()
        oCon.Close()
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    ''' <summary>
    ''' Brings CantidadRegistros back in line with Datos after changes made without a reload.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub


    ''' <summary>
    ''' Swaps the culture's decimal separator for '.'; under a comma culture "3,75" becomes "3.75",
    ''' and under a '.' culture the text passes through unchanged.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim lcl_Separador As String
        Dim lcl_Resultado As String = ""

        lcl_Separador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_Separador <> "." Then
            lcl_Resultado = Replace(vOriginal, lcl_Separador, ".")
        Else
            lcl_Resultado = vOriginal
        End If

        CorrigeDecimal = lcl_Resultado
    End Function

    ''' <summary>
    ''' VB's implicit conversion, which follows the current culture, turns Single and Double values
    ''' into text first; the text is then handled the same way.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim lcl_Separador As String
        Dim lcl_Resultado As String = ""

        lcl_Separador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_Separador <> "." Then
            lcl_Resultado = vOriginal
            lcl_Resultado = Replace(lcl_Resultado, lcl_Separador, ".")
        Else
            lcl_Resultado = vOriginal
        End If

        CorrigeDecimal = lcl_Resultado
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim lcl_Separador As String
        Dim lcl_Resultado As String = ""
        lcl_Separador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_Separador <> "." Then
            lcl_Resultado = vOriginal
            lcl_Resultado = Replace(lcl_Resultado, lcl_Separador, ".")
        Else
            lcl_Resultado = vOriginal
        End If
        CorrigeDecimal = lcl_Resultado
    End Function

End Class
