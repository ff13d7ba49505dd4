Imports System.Text

''' <summary>
''' Runs a SUM of MAEDDO.CAPRCO1 shaped by TipoQry and the filter properties, keeps the result in
''' STFI1, and offers record-style navigation and lookup over Datos.
''' </summary>
Public Class ClsConsultaSaldo
#Region "VARIABLES PRIVADAS"
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Guardar and Eliminar write QUERY into their statements directly; this field only reports the
    ''' name.
    ''' </summary>
    Private ReadOnly lcl_Tabla As String = "QUERY"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    Private ReadOnly lcl_CampoClave As String = "STFI1"

    'Campos
    Private lcl_STFI1 As Double = 0

    Private lcl_FechaInicial As Date
    Private lcl_FechaFinal As Date
    Private lcl_Sucursal As String = ""
    Private lcl_Bodega As String = ""
    Private lcl_SuperFamilia As String = ""
    Private lcl_Familia As String = ""
    Private lcl_SubFamilia As String = ""
    Private lcl_Codigo As String = ""
    Private lcl_Marca As String = ""
    Private lcl_TipoQry As Integer = 0

    Private resto As Integer = 0
    ''' <summary>
    ''' Branches that keep the base WHERE set the connector to " AND "; branches that drop it set
    ''' " WHERE ".
    ''' </summary>
    Private conectorSelect As String = " AND "
    Private sGeneralQry As String = "SELECT SUM(CAPRCO1) as STFI1 FROM MAEDDO"
#End Region

#Region "CONSTRUCTOR"
    'INICIALIZA LAS PONPIEDADES DE LA CLASE
    Public Sub New()
        Dim lcl_ContructorStringBuilder As New OleDb.OleDbConnectionStringBuilder
        lcl_ContructorStringBuilder.DataSource = lcl_DireccionDatos
        lcl_ContructorStringBuilder.Provider = lcl_ProveedorDeDatos
        ' Only when sConexion is empty is a string built from DireccionDatos and ProveedorDeDatos,
        ' which are both empty at this point.
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = lcl_ContructorStringBuilder.ConnectionString
        End If

        ' oCon is a field initializer, so it already exists when the constructor body runs.
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
#End Region

#Region "VARIABLES PUBLICAS"

    ''' <summary>
    ''' Filled by RecargaDatosTabla and by the select branch of EjecutaQry; navigation, Buscar,
    ''' Guardar and Eliminar all work on these rows.
    ''' </summary>
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    Dim lcl_Nuevo As Boolean = False

    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    'Indica que se esta agregando un nuevo registro
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    'Indica si se ha cancelado el uso de un nuevo registro
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
        ' Afterwards Datos keeps its rows and Indice keeps its old value.
    End Sub

    'Indica el número de filas o registros seleccionado en el data adapter
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property

    ' INDICA SI HEMOS LLEGADO AL PRINCIPIO DEL DATASET COMO RESULTADO DE LA BUSQUEDA
    Public ReadOnly Property BOF() As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property

    ' INDICA SI HEMOS LLEGADO AL FINAL DEL DATASET COMO RESULTADO DE LA BUSQUEDA
    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property

    ' INDICA EL REGISTDO (ROW) QUE ESTA SIENDO VISUALIZADO
    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal value As Integer)
            ' Only the upper bound is checked, against CantidadRegistros, which stays 0 until
            ' RecargaDatosTabla or CuentaRegistros runs. Negative values are accepted.
            If value > lcl_CantidadRegistros Then Exit Property 'Verifica que la cantidad de registros sea mayor o igual al índice
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property

    Public Sub CargaDatos(ByVal vIndice As Integer)

        'Inicializa valores de las variables de la clase.
        LimpiaDatos()

        'Comprueba que hayan registros en el Dataset
        If Datos.Rows.Count = 0 Or vIndice > Datos.Rows.Count Then Exit Sub

    End Sub

    'Mueve el índice al siguiente registro
    Public Sub MoveNext()
        ' With no rows the index is -1, and -1 >= -1, so an empty table reports EOF at once.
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

    'Mueve el índice al registro anterior
    Public Sub MovePrevious()
        ' Also covers index -1, so an empty table reports BOF.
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

    'Mueve el índice al último registro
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

    'Mueve el índice al primer registro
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

    'Inicializa variables de la clase
    Private Sub LimpiaDatos()
        lcl_STFI1 = 0
    End Sub

    Public Property STFI1() As Double
        Get
            Return lcl_STFI1
        End Get
        Set(ByVal value As Double)
            lcl_STFI1 = value
        End Set
    End Property


    ''' <summary>
    ''' Sets or gets the FechaInicial property.
    ''' </summary>
    Public Property FechaInicial() As Date
        Get
            Return lcl_FechaInicial
        End Get
        Set(ByVal Value As Date)
            lcl_FechaInicial = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the FechaFinal property.
    ''' </summary>
    Public Property FechaFinal() As Date
        Get
            Return lcl_FechaFinal
        End Get
        Set(ByVal Value As Date)
            lcl_FechaFinal = Value
        End Set
    End Property


    ''' <summary>
    ''' Sets or gets the Sucursal property.
    ''' </summary>
    Public Property Sucursal() As String
        Get
            Return lcl_Sucursal
        End Get
        Set(ByVal Value As String)
            lcl_Sucursal = Value.Trim
        End Set
    End Property


    ''' <summary>
    ''' Sets or gets the Bodega property.
    ''' </summary>
    Public Property Bodega() As String
        Get
            Return lcl_Bodega
        End Get
        Set(ByVal Value As String)
            lcl_Bodega = Value.Trim
        End Set
    End Property


    ''' <summary>
    ''' Sets or gets the SuperFamilia property.
    ''' </summary>
    Public Property SuperFamilia() As String
        Get
            Return lcl_SuperFamilia
        End Get
        Set(ByVal Value As String)
            lcl_SuperFamilia = Value
        End Set
    End Property


    ''' <summary>
    ''' Sets or gets the Familia property.
    ''' </summary>
    Public Property Familia() As String
        Get
            Return lcl_Familia
        End Get
        Set(ByVal Value As String)
            lcl_Familia = Value
        End Set
    End Property


    ''' <summary>
    ''' Sets or gets the SubFamilia property.
    ''' </summary>
    Public Property SubFamilia() As String
        Get
            Return lcl_SubFamilia
        End Get
        Set(ByVal Value As String)
            lcl_SubFamilia = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the Marca property.
    ''' </summary>
    Public Property Marca() As String
        Get
            Return lcl_Marca
        End Get
        Set(ByVal Value As String)
            lcl_Marca = Value
        End Set
    End Property


    ''' <summary>
    ''' Sets or gets the Codigo property.
    ''' </summary>
    Public Property Codigo() As String
        Get
            Return lcl_Codigo
        End Get
        Set(ByVal Value As String)
            lcl_Codigo = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets or gets the TipoQry property.
    ''' </summary>
    Public Property TipoQry() As Integer
        Get
            Return lcl_TipoQry
        End Get
        Set(ByVal Value As Integer)
            ' TipoQry is a bit set, read from the highest bit down by integer division: 64 filters
            ' by product code, 32 by branch and 1 by the FEEMLI date range. Each step tests resto
            ' \ bit = 1, so a value of 128 or more fails every test from 64 down.
            lcl_TipoQry = Value
            resto = lcl_TipoQry
            ' The text is rebuilt from scratch on every assignment, so the last TipoQry set
            ' decides what RecargaDatosTabla runs. For example, 97 = 64 + 32 + 1 gives the BLV/FCV
            ' filter, then KOPRCT = @Codigo, SULIDO = @Sucursal and the date range.
            sGeneralQry = "SELECT SUM(MAEDDO.CAPRCO1) as STFI1 FROM MAEDDO WHERE MAEDDO.TIDO IN('BLV','FCV')"
            conectorSelect = " AND "
            If resto \ 64 = 1 Then
                resto -= 64
                sGeneralQry = sGeneralQry + conectorSelect + "MAEDDO.KOPRCT = @Codigo"
                conectorSelect = " AND "
            End If
            If resto \ 32 = 1 Then
                resto -= 32
                sGeneralQry = sGeneralQry + conectorSelect + "MAEDDO.SULIDO = @Sucursal"
                conectorSelect = " AND "
            End If
            ' Bits 16, 8, 4 and 2 each replace the whole text with a sum over MAEDDO that has no
            ' WHERE. This discards the document-type, code and branch conditions added above.
            If resto \ 16 = 1 Then
                resto -= 16
                sGeneralQry = "SELECT SUM(MAEDDO.CAPRCO1) as STFI1 FROM MAEDDO"
                conectorSelect = " WHERE "
            End If
            If resto \ 8 = 1 Then
                resto -= 8
                sGeneralQry = "SELECT SUM(MAEDDO.CAPRCO1) as STFI1 FROM MAEDDO"
                conectorSelect = " WHERE "
            End If
            If resto \ 4 = 1 Then
                resto -= 4
                sGeneralQry = "SELECT SUM(MAEDDO.CAPRCO1) as STFI1 FROM MAEDDO"
                conectorSelect = " WHERE "
            End If
            If resto \ 2 = 1 Then
                resto -= 2
                sGeneralQry = "SELECT SUM(MAEDDO.CAPRCO1) as STFI1 FROM MAEDDO"
                conectorSelect = " WHERE "
            End If
            ' Once the higher bits are subtracted, only 0 or 1 can remain here for TipoQry between
            ' 0 and 127.
            If resto = 1 Then
                resto -= 1
                sGeneralQry = sGeneralQry + conectorSelect + "MAEDDO.FEEMLI >= @FechaInicial AND MAEDDO.FEEMLI <= @FechaFinal"
            End If
        End Set
    End Property

    'Indica la variable quien contiene el total de registros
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
            ' The OLE DB builder only splits out Provider and Data Source. A SqlClient string
            ' without a Provider key leaves ProveedorDeDatos empty.
            lcl_ConnectionString = value
            Dim lcl_ContructorStringBuilder As New OleDb.OleDbConnectionStringBuilder
            lcl_ContructorStringBuilder.ConnectionString = value
            lcl_ProveedorDeDatos = lcl_ContructorStringBuilder.Provider
            lcl_DireccionDatos = lcl_ContructorStringBuilder.DataSource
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
            ' Rebuilds the string from Data Source alone, so any other keys set
            ' through ConnectionString are dropped.
            lcl_ProveedorDeDatos = value
            Dim lcl_ContructorStringBuilder As New OleDb.OleDbConnectionStringBuilder
            lcl_ContructorStringBuilder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = lcl_ContructorStringBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            ' Same rebuild as ProveedorDeDatos: only Data Source survives.
            lcl_DireccionDatos = value
            Dim lcl_ContructorStringBuilder As New OleDb.OleDbConnectionStringBuilder
            lcl_ContructorStringBuilder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = lcl_ContructorStringBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    'Parámetros adicionales necesarios para la conexión con Sql-Server
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property

#End Region

#Region "METODOS CLAVE PRIMARIA"
    'Buscar(STFI1) Retorna el número de registros que cumplen la condicion y si el registro existe lo carga
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim lcl_qrycondicion As New StringBuilder
        Dim lcl_resultados As DataRow()

        ' Filters only the rows already in Datos; nothing is read from the database. Returns the
        ' number of matches and loads only the first.
        lcl_qrycondicion.Append("STFI1 = '" + sValorClave + "'")
        lcl_resultados = Datos.Select(lcl_qrycondicion.ToString)
        'En Resultados: Si hay registros, lo selecciona y cancela la ejecución.
        If lcl_resultados.Count > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lcl_resultados(0)))
        End If
        Return lcl_resultados.Count
    End Function

    'Buscar("ValorClave","Campo") Retorna el número de registros que cumplen la condicion y si el registro existe lo carga
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim lcl_qrycondicion As New StringBuilder
        Dim lcl_resultados As DataRow()

        ' The column name is bracketed so names with spaces or reserved words can be used.
        lcl_resultados = Datos.Select("[" + sCampo + "] = '" + sValorClave + "'")
        'En Resultados: Si hay registros, lo selecciona y cancela la ejecución.
        If lcl_resultados.Count > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lcl_resultados(0)))
        End If

        Return lcl_resultados.Count
    End Function

    'Buscar("ValorClave","Campo") Retorna el número de registros que cumplen la condicion y si el registro existe lo carga
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim lcl_qrycondicion As New StringBuilder
        Dim lcl_resultados As DataRow()

        ' Integer and Long keys are appended unquoted, as numeric literals.
        lcl_qrycondicion.Append("[" + sCampo + "]" + " = ")
        lcl_qrycondicion.Append(iValorClave)
        lcl_resultados = Datos.Select(lcl_qrycondicion.ToString)
        'En Resultados: Si hay registros, lo selecciona y cancela la ejecución.
        If lcl_resultados.Count > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lcl_resultados(0)))
        End If

        Return lcl_resultados.Count
    End Function

    'Buscar("ValorClave","Campo") Retorna el número de registros que cumplen la condicion y si el registro existe lo carga
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim lcl_qrycondicion As New StringBuilder
        Dim lcl_resultados As DataRow()

        lcl_qrycondicion.Append("[" + sCampo + "]" + " = ")
        lcl_qrycondicion.Append(lValorClave)
        lcl_resultados = Datos.Select(lcl_qrycondicion.ToString)
        'En Resultados: Si hay registros, lo selecciona y cancela la ejecución.
        If lcl_resultados.Count > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lcl_resultados(0)))
        End If

        Return lcl_resultados.Count
    End Function

    'Buscar("ValorClave","Campo") Retorna el número de registros que cumplen la condicion y si el registro existe lo carga
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim lcl_qrycondicion As New StringBuilder
        Dim lcl_resultados As DataRow()

        lcl_qrycondicion.Append("[" + sCampo + "]" + " = '")
        lcl_qrycondicion.Append(dValorClave)
        lcl_qrycondicion.Append("'")
        lcl_resultados = Datos.Select(lcl_qrycondicion.ToString)
        'En Resultados: Si hay registros, lo selecciona y cancela la ejecución.
        If lcl_resultados.Count > 0 Then
            CargaDatos(Datos.Rows.IndexOf(lcl_resultados(0)))
        End If

        Return lcl_resultados.Count
    End Function

    'Obtiene el nuevo indice de la tabla, según sea el último ID + 1
    Private Function NuevoIndice() As Integer
        ' The last row is used, not the largest value. Example: if the last row's first column is
        ' 41 the result is 42; an empty table gives 0.
        If Datos.Rows.Count = 0 Then
            Return 0
        Else
            Return Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If
    End Function

    'GUARDA LOS CAMBIOS O EL NUEVO REGISTRO GENERADO EN BASE DE DATOS
    Public Function Guardar() As Integer
        oCon.Open()
        Dim oCom As New SqlClient.SqlDataAdapter("", oCon)
        Dim lcl_GuardarFilas As Integer
        ' SET and WHERE use the same STFI1 value, so matching rows keep their value. The return is
        ' the affected row count, or 0 after an error.
        oCom.UpdateCommand = New SqlClient.SqlCommand("UPDATE QUERY SET QUERY.STFI1 = " + CorrigeDecimal(lcl_STFI1) + " WHERE QUERY.STFI1 = " +
          CorrigeDecimal(lcl_STFI1) + "", oCon)
        Try
            lcl_GuardarFilas = oCom.UpdateCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            lcl_GuardarFilas = 0
        End Try

        'Cierra el DataAdapter
        oCom.Dispose()
        oCon.Close()
        If lcl_GuardarFilas = 0 Then Return lcl_GuardarFilas
        'SELECCIONA EL REGISTRO EN EL DATASET Y EL DATATABLE
        Dim lcl_DatosFilas() As System.Data.DataRow
        ' Expects a row in Datos whose STFI1 matches; with none, Datos is left unchanged. The
        ' local row is updated only when the database update affected rows.
        lcl_DatosFilas = Datos.Select("STFI1 = '" & CorrigeDecimal(lcl_STFI1) & "'")
        If lcl_DatosFilas.Length = 0 Then Return lcl_GuardarFilas

        'ACTUALIZA EL DATASET Y EL DATATABLE
        lcl_DatosFilas(0).BeginEdit()
        lcl_DatosFilas(0)("STFI1") = lcl_STFI1
        lcl_DatosFilas(0).EndEdit()
        lcl_DatosFilas(0).AcceptChanges()

        'Devuelve el número de registos afectados.
        Return lcl_GuardarFilas
    End Function

    'ELIMINA EL REGISTRO DE LA BASE DE DATOS, EL DATASET Y EL DATATABLE
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim oCom As New SqlClient.SqlDataAdapter("", oCon)
        oCom.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM QUERY WHERE STFI1 = " + CorrigeDecimal(lcl_STFI1) + "", oCon)
        Dim lcl_RegEliminados As Integer
        Try
            lcl_RegEliminados = oCom.DeleteCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            lcl_RegEliminados = 0
        End Try
        oCom.Dispose()
        oCon.Close()

        'SELECCIONA EL REGISTRO EN EL DATASET Y EL DATATABLE
        Dim lcl_DatosFilas() As System.Data.DataRow
        ' The first local match is removed only when the database delete affected rows.
        lcl_DatosFilas = Datos.Select("STFI1 = '" & CorrigeDecimal(lcl_STFI1) & "'")
        'ELIMINA EL REGISTRO EN EL DATASET Y EL DATATABLE
        If lcl_RegEliminados > 0 AndAlso lcl_DatosFilas.Length > 0 Then Datos.Rows.Remove(lcl_DatosFilas(0))
        'RETORNA EL NÚMERO DE REGISTROS ELIMINADOS
        Return lcl_RegEliminados
    End Function

    'EJECUTA UNA INSTRUCTION SELECT, UPDATE, DELETE O INSERT DE SQL EN EL CLASE. Y RETORNA EL NÚMERO DE REGISTROS AFECTADOS
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        'EJECUTA UNA QUERY SQL, EL SELECT AFECTARÁ EL DATASET Y DATATABLE
        'EL INSERT, UPDATE Y DELETE SOLO AFECTAN LA BASE DE DATOS
        Dim lcl_DataAdapter As System.Data.SqlClient.SqlDataAdapter
        Dim lcl_qrycondicion As New StringBuilder
        Dim lcl_return As Integer = 0
        '****************************************************************************************************
        'La porción de instrucciones siguientes verifica que el programador desee agregar
        '   parámetros de conexión y si es así, actualiza primero la cadena de conexión (Adicionándole los
        '   parámetros)
        '****************************************************************************************************
        If lcl_ParametrosConexion <> "" Then
            ' The extra parameters are appended with no separator, so they must begin with a
            ' semicolon. Clearing them afterwards keeps a second call from appending them again.
            lcl_ConnectionString += lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()
        lcl_DataAdapter = New System.Data.SqlClient.SqlDataAdapter("", oCon)

        ' Dispatch is on the first six characters, lowercased. Text with leading spaces, or
        ' starting with any other keyword, runs nothing and returns 0.
        Select Case LCase(Left(StringQry, 6))
            Case Is = "select"

                lcl_DataAdapter.SelectCommand.CommandText = StringQry
                ' This replaces the command whose text was just set, so CommandText is set again
                ' once the parameters are in place.
                lcl_DataAdapter.SelectCommand = New System.Data.SqlClient.SqlCommand
                lcl_DataAdapter.SelectCommand.Connection = oCon

                Dim ParmSqlPeriodo As New System.Data.SqlClient.SqlParameter()
                ParmSqlPeriodo.ParameterName = "FechaInicial"
                ParmSqlPeriodo.DbType = DbType.Date
                ParmSqlPeriodo.Value = lcl_FechaInicial
                lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo)

                Dim ParmSqlPeriodo2 As New System.Data.SqlClient.SqlParameter()
                ParmSqlPeriodo2.ParameterName = "FechaFinal"
                ParmSqlPeriodo2.DbType = DbType.Date
                ParmSqlPeriodo2.Value = lcl_FechaFinal
                lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo2)

                Dim ParmSqlPeriodo3 As New System.Data.SqlClient.SqlParameter()
                ParmSqlPeriodo3.ParameterName = "Sucursal"
                ParmSqlPeriodo3.DbType = DbType.String
                ParmSqlPeriodo3.Value = lcl_Sucursal
                lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo3)

                Dim ParmSqlPeriodo4 As New System.Data.SqlClient.SqlParameter()
                ParmSqlPeriodo4.ParameterName = "SuperFamilia"
                ParmSqlPeriodo4.DbType = DbType.String
                ParmSqlPeriodo4.Value = lcl_SuperFamilia
                lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo4)

                Dim ParmSqlPeriodo5 As New System.Data.SqlClient.SqlParameter()
                ParmSqlPeriodo5.ParameterName = "Familia"
                ParmSqlPeriodo5.DbType = DbType.String
                ParmSqlPeriodo5.Value = lcl_Familia
                lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo5)

                Dim ParmSqlPeriodo6 As New System.Data.SqlClient.SqlParameter()
                ParmSqlPeriodo6.ParameterName = "SubFamilia"
                ParmSqlPeriodo6.DbType = DbType.String
                ParmSqlPeriodo6.Value = lcl_SubFamilia
                lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo6)

                Dim ParmSqlPeriodo7 As New System.Data.SqlClient.SqlParameter()
                ParmSqlPeriodo7.ParameterName = "Codigo"
                ParmSqlPeriodo7.DbType = DbType.String
                ParmSqlPeriodo7.Value = lcl_Codigo
                lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo7)

                Dim ParmSqlPeriodo8 As New System.Data.SqlClient.SqlParameter()
                ParmSqlPeriodo8.ParameterName = "Marca"
                ParmSqlPeriodo8.DbType = DbType.String
                ParmSqlPeriodo8.Value = lcl_Marca
                lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo8)

                lcl_DataAdapter.SelectCommand.CommandText = StringQry
                ' Rows are cleared first so Datos holds only this result. The return is the number
                ' of rows Fill added, or 0 after an error shown in a message box.
                Datos.Rows.Clear()
                Try
                    lcl_return = lcl_DataAdapter.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            ' Insert, update and delete only touch the database; Datos keeps its rows.
            Case Is = "insert"
                lcl_DataAdapter.InsertCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
                Try
                    lcl_return = lcl_DataAdapter.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case Is = "update"
                lcl_DataAdapter.UpdateCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
                Try
                    lcl_return = lcl_DataAdapter.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case Is = "delete"
                lcl_DataAdapter.DeleteCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
                Try
                    lcl_return = lcl_DataAdapter.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

        End Select
        'Cierra el DataAdapter
        lcl_DataAdapter.Dispose()
        oCon.Close()

        Return lcl_return
    End Function
#End Region

#Region "METOGOS VARIOS"
    'INICIALIZA LAS VARAIBVLES EN EL DATASET
    Public Sub RecargaDatosTabla()

        '****************************************************************************************************
        'La porción de instrucciones siguientes verifica que el programador desee agregar
        '   parámetros de conexión y si es así, actualiza primero la cadena de conexión (Adicionándole los
        '   parámetros)
        '****************************************************************************************************
        If lcl_ParametrosConexion <> "" Then
            ' Same rule as in EjecutaQry: append once, then clear.
            lcl_ConnectionString += lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Opens only if closed, so an already open connection is reused.
        If oCon.State = ConnectionState.Closed Then
            oCon.Open()
        End If


        Dim lcl_qrystring As String

        lcl_qrystring = sGeneralQry
        Dim lcl_DataAdapter As New SqlClient.SqlDataAdapter(lcl_qrystring, oCon)

        ' Replacing SelectCommand drops the text given to the adapter constructor. That is why
        ' CommandText is assigned again after the parameters are added.
        lcl_DataAdapter.SelectCommand = New SqlClient.SqlCommand
        lcl_DataAdapter.SelectCommand.Connection = oCon

        ' All eight parameters are added whatever TipoQry chose, and the text may name any subset
        ' of them. Their values are read here, so the filter properties must be set before this
        ' call.
        Dim ParmSqlPeriodo As New SqlClient.SqlParameter()
        ParmSqlPeriodo.ParameterName = "FechaInicial"
        ParmSqlPeriodo.DbType = DbType.Date
        ParmSqlPeriodo.Value = lcl_FechaInicial
        lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo)

        Dim ParmSqlPeriodo2 As New SqlClient.SqlParameter()
        ParmSqlPeriodo2.ParameterName = "FechaFinal"
        ParmSqlPeriodo2.DbType = DbType.Date
        ParmSqlPeriodo2.Value = lcl_FechaFinal
        lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo2)

        Dim ParmSqlPeriodo3 As New SqlClient.SqlParameter()
        ParmSqlPeriodo3.ParameterName = "Sucursal"
        ParmSqlPeriodo3.DbType = DbType.String
        ParmSqlPeriodo3.Value = lcl_Sucursal
        lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo3)

        Dim ParmSqlPeriodo4 As New SqlClient.SqlParameter()
        ParmSqlPeriodo4.ParameterName = "SuperFamilia"
        ParmSqlPeriodo4.DbType = DbType.String
        ParmSqlPeriodo4.Value = lcl_SuperFamilia
        lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo4)

        Dim ParmSqlPeriodo5 As New SqlClient.SqlParameter()
        ParmSqlPeriodo5.ParameterName = "Familia"
        ParmSqlPeriodo5.DbType = DbType.String
        ParmSqlPeriodo5.Value = lcl_Familia
        lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo5)

        Dim ParmSqlPeriodo6 As New SqlClient.SqlParameter()
        ParmSqlPeriodo6.ParameterName = "SubFamilia"
        ParmSqlPeriodo6.DbType = DbType.String
        ParmSqlPeriodo6.Value = lcl_SubFamilia
        lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo6)

        Dim ParmSqlPeriodo7 As New SqlClient.SqlParameter()
        ParmSqlPeriodo7.ParameterName = "Codigo"
        ParmSqlPeriodo7.DbType = DbType.String
        ParmSqlPeriodo7.Value = lcl_Codigo
        lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo7)

        Dim ParmSqlPeriodo8 As New SqlClient.SqlParameter()
        ParmSqlPeriodo8.ParameterName = "Marca"
        ParmSqlPeriodo8.DbType = DbType.String
        ParmSqlPeriodo8.Value = lcl_Marca
        lcl_DataAdapter.SelectCommand.Parameters.Add(ParmSqlPeriodo8)
        lcl_DataAdapter.SelectCommand.CommandText = lcl_qrystring

1:
        '	popula a tabela
        Datos.Clear()
        Datos.Columns.Clear()
        ' Label 1 above is the restart point for the On Error GoTo 1 below, so every failed Fill
        ' clears Datos and runs these waits again.
        Do While oCon.State = ConnectionState.Executing
            Application.DoEvents()
        Loop
        Do While oCon.State = ConnectionState.Broken
            oCon.Close()
            Application.DoEvents()
            oCon.Open()
            Application.DoEvents()
        Loop
        ' A tick is 100 ns, so 3,000,000 ticks is a 0.3 second wait during which window messages
        ' keep being processed.
        Dim finalTime As Long = Now.Ticks + 3000000

        While Now.Ticks < finalTime
            Application.DoEvents()
        End While

        ' Closes and reopens until the connection reports Open.
        Do While oCon.State <> ConnectionState.Open
            Application.DoEvents()
            oCon.Close()
            Application.DoEvents()
            oCon.Open()
            Application.DoEvents()
        Loop
        ' Any error from Fill jumps back to label 1 and the fill is tried again, with no retry
        ' limit.
        On Error GoTo 1

        lcl_CantidadRegistros = lcl_DataAdapter.Fill(Datos)
        Do While oCon.State = ConnectionState.Executing
            Application.DoEvents()
        Loop
        On Error GoTo 0

        ' SUM without GROUP BY returns exactly one row, so Rows(0) exists after a successful Fill.
        ' It holds NULL when nothing matched, which becomes 0. The value is read by position, so
        ' the column alias in the query text does not matter.
        If IsDBNull(Datos.Rows(0).Item(0)) Then STFI1 = 0 Else STFI1 = CDbl(Datos.Rows(0).Item(0))
        lcl_DataAdapter.Dispose()
        oCon.Close()
        ' The sum query yields one row, so the index lands on 0.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub

    'PERMITE OBTENER EL TOTAL DE LOS REGISTROS SELECCIONADOS EN EL DATASET Y ALMACENARLO EN UNA VARIABLE
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count()
    End Sub

    'CORRIGE EL OBJJ.CODE SEPARADOR DECIMAL PARA ALEMANIA, EUROPA, ETC.
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim lcl_separador As String, lcl_return As String = ""
        lcl_separador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_separador <> "." Then
            lcl_return = Replace(vOriginal, lcl_separador, ".")
        Else
            lcl_return = vOriginal
        End If

        Return lcl_return
    End Function

    'CORRIGE EL OBJ.CODE SEPARADOR DECIMAL PARA ALEMANIA, EUROPA, ETC.
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim lcl_separador As String, lcl_return As String = ""
        lcl_separador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_separador <> "." Then
            lcl_return = CStr(vOriginal)
            lcl_return = Replace(lcl_return, lcl_separador, ".")
        Else
            lcl_return = CStr(vOriginal)
        End If

        Return lcl_return
    End Function

    'CORRIGE EL OBJ.CODE SEPARADOR DECIMAL PARA ALEMANIA, EUROPA, ETC.
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim lcl_separador As String, lcl_return As String = ""
        lcl_separador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_separador <> "." Then
            lcl_return = CStr(vOriginal)
            lcl_return = Replace(lcl_return, lcl_separador, ".")
        Else
            lcl_return = CStr(vOriginal)
        End If

        Return lcl_return
    End Function
#End Region

End Class
