' Keeps the TABCODAL table as an in-memory record cursor. Rows are loaded into the public
' DataTable Datos by RecargaDatosTabla or by a SELECT passed to EjecutaQry, and CargaDatos copies
' one row into the private lcl_ fields that the public properties expose. The Move methods, Indice
' and Buscar choose which row is current, and the Move methods also set BOF and EOF. Callers edit
' the properties and write them with Agregar (INSERT), Guardar (UPDATE) or Eliminar (DELETE); each
' opens the shared oCon, runs a parameterized command, closes it, then repeats the change in
' Datos. Failures while executing those commands are shown in a MsgBox and return 0, while
' failures opening the connection, and any failure in RecargaDatosTabla, reach the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports GCompra.ModuloGeneral

Public Class clsTablaTABCODAL

    ' Declaracion de variables de la Clase
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Only exposed through Tabla; every SQL text in the class names TABCODAL literally rather than
    ''' reading this field.
    ''' </summary>
    Private lcl_Tabla As String = "TABCODAL"
    ''' <summary>
    ''' Data source and provider start empty. The ConnectionString setter fills them by parsing, and
    ''' the ProveedorDeDatos and DireccionDatos setters each rebuild the connection string from both
    ''' of them.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Extra connection text that the next EjecutaQry or RecargaDatosTabla appends to
    ''' lcl_ConnectionString and then clears, so it is appended only once.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' -1 means no current row. RecargaDatosTabla sets it to 0 or -1, and the Move methods and the
    ''' Indice setter change it. Buscar and Guardar load rows through CargaDatos without updating
    ''' it, so after them the fields and this index can point at different rows.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    ''' <summary>
    ''' Row-count snapshot taken only by RecargaDatosTabla and CuentaRegistros. Count and
    ''' CantidadRegistros read Datos live, but this value stays as it was after Agregar, Eliminar or
    ''' EjecutaQry change Datos, and the Indice setter compares against it.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF start False and are changed only by MoveNext, MovePrevious, MoveFirst and
    ''' MoveLast.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    Private lcl_CampoClave As String = "KOPRAL"

    '-----VARIABLES PARA CONTENER COMPOMENTES DEL REGISTRO


    Private lcl_KOPRAL As String
    ''' <summary>
    ''' One field per TABCODAL column holds the current record. LimpiaDatos resets them all, and
    ''' CargaDatos and the property setters are their only other writers.
    ''' </summary>
    Private lcl_KOPR As String
    Private lcl_NOKOPRAL As String
    Private lcl_KOEN As String
    Private lcl_NMARCA As String
    Private lcl_CANTMINCOM As Double
    Private lcl_MULTDECOM As Double
    Private lcl_KOPRAL2 As String
    Private lcl_KOPRAL3 As String
    Private lcl_KOPRAL4 As String
    Private lcl_KOPRAL5 As String
    Private lcl_AUX01 As String
    Private lcl_AUX02 As String
    Private lcl_AUX03 As String
    Private lcl_AUX04 As String
    Private lcl_AUX05 As String
    Private lcl_AUX06 As String
    ''' <summary>
    ''' Boolean here and in Datos, but CargaParametros sends it to the database as an integer
    ''' parameter.
    ''' </summary>
    Private lcl_CONMULTI As Boolean
    Private lcl_UNIMULTI As Integer
    Private lcl_MULTIPLO As Double
    Private lcl_TXTMULTI As String



    '------

    Public Datos As DataTable = New DataTable
    ''' <summary>
    ''' One connection is reused by every database method. Agregar, Guardar, Eliminar and EjecutaQry
    ''' call Open explicitly, so an already open connection makes that Open throw before any command
    ''' runs, and the calls must not overlap.
    ''' </summary>
    Public oCon As SqlConnection = New SqlConnection


    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar. Agregar clears it only in its branch where
    ''' Datos already had rows. Nothing in the class branches on it, so it serves only as a marker
    ''' that callers read through Nuevo.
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
    ''' Empties the fields without touching Datos or lcl_Indice, so the caller can fill the
    ''' properties and then call Agregar.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' The current row is reloaded into the fields; Datos keeps its rows and lcl_Indice is left
    ''' as it was.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' When lcl_Indice is -1 or outside Datos, CargaDatos returns right after clearing, so the
        ' fields stay empty.
        CargaDatos(lcl_Indice)
    End Sub


    ' Propiedad de CUENTA
    ReadOnly Property Count() As Integer
        Get
            ' Live row count of Datos, identical to CantidadRegistros.
            Return Datos.Rows.Count
        End Get
    End Property
    ' Propiedades de la Clase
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

    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal Value As Integer)
            ' Only values above the lcl_CantidadRegistros snapshot are ignored. A negative value,
            ' or one equal to the snapshot, is still stored, and CargaDatos then leaves every
            ' field empty. BOF and EOF are not updated here.
            If Value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = Value
            CargaDatos(Value)
        End Set
    End Property
    ''' <summary>
    ''' Clears first, so that an out-of-range index or a column missing from Datos leaves empty or
    ''' zero values instead of values left over from the previous row. KOPRAL, KOPR and NOKOPRAL are
    ''' read without a column check and throw if a query omitted them. The other columns are read
    ''' only when present, so a narrower SELECT through EjecutaQry still loads.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)

        LimpiaDatos()

        ' Example: with 3 rows, indices 0 to 2 load a row, while -1 or 3 exit here with every
        ' field blank.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        End If

        '--------CARGA DE LAS PROPIEDADES
        lcl_KOPRAL = IIf(IsDBNull(Datos.Rows(vIndice)("KOPRAL")), "", Datos.Rows(vIndice)("KOPRAL"))
        ' IIf evaluates both branches, which does no harm here because reading a DBNull cell does
        ' not throw. A non-null value is converted implicitly to the field's type.
        lcl_KOPR = IIf(IsDBNull(Datos.Rows(vIndice)("KOPR")), "", Datos.Rows(vIndice)("KOPR"))
        lcl_NOKOPRAL = IIf(IsDBNull(Datos.Rows(vIndice)("NOKOPRAL")), "", Datos.Rows(vIndice)("NOKOPRAL"))
        If Datos.Columns.Contains("KOEN") Then
            lcl_KOEN = IIf(IsDBNull(Datos.Rows(vIndice)("KOEN")), "", Datos.Rows(vIndice)("KOEN"))
        End If
        If Datos.Columns.Contains("NMARCA") Then
            lcl_NMARCA = IIf(IsDBNull(Datos.Rows(vIndice)("NMARCA")), "", Datos.Rows(vIndice)("NMARCA"))
        End If
        If Datos.Columns.Contains("CANTMINCOM") Then
            lcl_CANTMINCOM = IIf(IsDBNull(Datos.Rows(vIndice)("CANTMINCOM")), 0, Datos.Rows(vIndice)("CANTMINCOM"))
        End If
        If Datos.Columns.Contains("MULTDECOM") Then
            lcl_MULTDECOM = IIf(IsDBNull(Datos.Rows(vIndice)("MULTDECOM")), 0, Datos.Rows(vIndice)("MULTDECOM"))
        End If
        If Datos.Columns.Contains("KOPRAL2") Then
            lcl_KOPRAL2 = IIf(IsDBNull(Datos.Rows(vIndice)("KOPRAL2")), "", Datos.Rows(vIndice)("KOPRAL2"))
        End If
        If Datos.Columns.Contains("KOPRAL3") Then
            lcl_KOPRAL3 = IIf(IsDBNull(Datos.Rows(vIndice)("KOPRAL3")), "", Datos.Rows(vIndice)("KOPRAL3"))
        End If
        If Datos.Columns.Contains("KOPRAL4") Then
            lcl_KOPRAL4 = IIf(IsDBNull(Datos.Rows(vIndice)("KOPRAL4")), "", Datos.Rows(vIndice)("KOPRAL4"))
        End If
        If Datos.Columns.Contains("KOPRAL5") Then
            lcl_KOPRAL5 = IIf(IsDBNull(Datos.Rows(vIndice)("KOPRAL5")), "", Datos.Rows(vIndice)("KOPRAL5"))
        End If
        If Datos.Columns.Contains("AUX01") Then
            lcl_AUX01 = IIf(IsDBNull(Datos.Rows(vIndice)("AUX01")), "", Datos.Rows(vIndice)("AUX01"))
        End If
        If Datos.Columns.Contains("AUX02") Then
            lcl_AUX02 = IIf(IsDBNull(Datos.Rows(vIndice)("AUX02")), "", Datos.Rows(vIndice)("AUX02"))
        End If
        If Datos.Columns.Contains("AUX03") Then
            lcl_AUX03 = IIf(IsDBNull(Datos.Rows(vIndice)("AUX03")), "", Datos.Rows(vIndice)("AUX03"))
        End If
        If Datos.Columns.Contains("AUX04") Then
            lcl_AUX04 = IIf(IsDBNull(Datos.Rows(vIndice)("AUX04")), "", Datos.Rows(vIndice)("AUX04"))
        End If
        If Datos.Columns.Contains("AUX05") Then
            lcl_AUX05 = IIf(IsDBNull(Datos.Rows(vIndice)("AUX05")), "", Datos.Rows(vIndice)("AUX05"))
        End If
        If Datos.Columns.Contains("AUX06") Then
            lcl_AUX06 = IIf(IsDBNull(Datos.Rows(vIndice)("AUX06")), "", Datos.Rows(vIndice)("AUX06"))
        End If
        If Datos.Columns.Contains("CONMULTI") Then
            ' A null CONMULTI becomes 0, which converts to False.
            lcl_CONMULTI = IIf(IsDBNull(Datos.Rows(vIndice)("CONMULTI")), 0, Datos.Rows(vIndice)("CONMULTI"))
        End If
        If Datos.Columns.Contains("UNIMULTI") Then
            lcl_UNIMULTI = IIf(IsDBNull(Datos.Rows(vIndice)("UNIMULTI")), 0, Datos.Rows(vIndice)("UNIMULTI"))
        End If
        If Datos.Columns.Contains("MULTIPLO") Then
            lcl_MULTIPLO = IIf(IsDBNull(Datos.Rows(vIndice)("MULTIPLO")), 0, Datos.Rows(vIndice)("MULTIPLO"))
        End If
        If Datos.Columns.Contains("TXTMULTI") Then
            lcl_TXTMULTI = IIf(IsDBNull(Datos.Rows(vIndice)("TXTMULTI")), "", Datos.Rows(vIndice)("TXTMULTI"))
        End If
    End Sub

    ' Métodos de la Clase
    Public Sub MoveNext()
        ' At the last row, or with Datos empty and lcl_Indice -1 (since -1 >= -1), only EOF is set
        ' and the fields keep their current values.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False : lcl_EOF = True
        Else
            lcl_BOF = False : lcl_EOF = False
            lcl_Indice = lcl_Indice + 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MovePrevious()
        ' At row 0, or with no current row, only BOF is set, so this method never moves the index
        ' below 0.
        If lcl_Indice <= 0 Then
            lcl_BOF = True : lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice = lcl_Indice - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MoveLast()
        ' On an empty Datos both flags are set and lcl_Indice is left as it was. MoveFirst below
        ' follows the same rule.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True : lcl_EOF = True
        Else
            lcl_BOF = False : lcl_EOF = False
            lcl_Indice = Datos.Rows.Count - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True : lcl_EOF = True
        Else
            lcl_BOF = False : lcl_EOF = False
            lcl_Indice = 0
            CargaDatos(lcl_Indice)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same defaults that CargaDatos uses for DBNull cells, so a cleared record and a
    ''' record whose columns are all null look the same to callers.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_KOPRAL = ""
        lcl_KOPR = ""
        lcl_NOKOPRAL = ""
        lcl_KOEN = ""
        lcl_NMARCA = ""
        lcl_CANTMINCOM = 0
        lcl_MULTDECOM = 0
        lcl_KOPRAL2 = ""
        lcl_KOPRAL3 = ""
        lcl_KOPRAL4 = ""
        lcl_KOPRAL5 = ""
        lcl_AUX01 = ""
        lcl_AUX02 = ""
        lcl_AUX03 = ""
        lcl_AUX04 = ""
        lcl_AUX05 = ""
        lcl_AUX06 = ""
        lcl_CONMULTI = False
        lcl_UNIMULTI = 0
        lcl_MULTIPLO = 0
        lcl_TXTMULTI = ""
    End Sub

    '--------------DECLARACION DE LAS PROPIEDADES DE LA TABLA

    Public Property KOPRAL() As String
        Get
            Return lcl_KOPRAL
        End Get
        Set(ByVal Value As String)
            ' The setters only change the field. Nothing reaches Datos or the database until
            ' Agregar or Guardar runs, and a later CargaDatos, Move call or Buscar match
            ' overwrites unsaved edits.
            lcl_KOPRAL = Value
        End Set
    End Property
    Public Property KOPR() As String
        Get
            Return lcl_KOPR
        End Get
        Set(ByVal Value As String)
            lcl_KOPR = Value
        End Set
    End Property
    Public Property NOKOPRAL() As String
        Get
            Return lcl_NOKOPRAL
        End Get
        Set(ByVal Value As String)
            lcl_NOKOPRAL = Value
        End Set
    End Property
    ''' <summary>
    ''' Together with KOPRAL, KOEN forms the pair that Guardar's UPDATE and its read-back SELECT
    ''' match on.
    ''' </summary>
    Public Property KOEN() As String
        Get
            Return lcl_KOEN
        End Get
        Set(ByVal Value As String)
            lcl_KOEN = Value
        End Set
    End Property
    Public Property NMARCA() As String
        Get
            Return lcl_NMARCA
        End Get
        Set(ByVal Value As String)
            lcl_NMARCA = Value
        End Set
    End Property
    Public Property CANTMINCOM() As Double
        Get
            Return lcl_CANTMINCOM
        End Get
        Set(ByVal Value As Double)
            lcl_CANTMINCOM = Value
        End Set
    End Property
    Public Property MULTDECOM() As Double
        Get
            Return lcl_MULTDECOM
        End Get
        Set(ByVal Value As Double)
            lcl_MULTDECOM = Value
        End Set
    End Property
    Public Property KOPRAL2() As String
        Get
            Return lcl_KOPRAL2
        End Get
        Set(ByVal Value As String)
            lcl_KOPRAL2 = Value
        End Set
    End Property
    Public Property KOPRAL3() As String
        Get
            Return lcl_KOPRAL3
        End Get
        Set(ByVal Value As String)
            lcl_KOPRAL3 = Value
        End Set
    End Property
    Public Property KOPRAL4() As String
        Get
            Return lcl_KOPRAL4
        End Get
        Set(ByVal Value As String)
            lcl_KOPRAL4 = Value
        End Set
    End Property
    Public Property KOPRAL5() As String
        Get
            Return lcl_KOPRAL5
        End Get
        Set(ByVal Value As String)
            lcl_KOPRAL5 = Value
        End Set
    End Property
    Public Property AUX01() As String
        Get
            Return lcl_AUX01
        End Get
        Set(ByVal Value As String)
            lcl_AUX01 = Value
        End Set
    End Property
    Public Property AUX02() As String
        Get
            Return lcl_AUX02
        End Get
        Set(ByVal Value As String)
            lcl_AUX02 = Value
        End Set
    End Property
    Public Property AUX03() As String
        Get
            Return lcl_AUX03
        End Get
        Set(ByVal Value As String)
            lcl_AUX03 = Value
        End Set
    End Property
    Public Property AUX04() As String
        Get
            Return lcl_AUX04
        End Get
        Set(ByVal Value As String)
            lcl_AUX04 = Value
        End Set
    End Property
    Public Property AUX05() As String
        Get
            Return lcl_AUX05
        End Get
        Set(ByVal Value As String)
            lcl_AUX05 = Value
        End Set
    End Property
    Public Property AUX06() As String
        Get
            Return lcl_AUX06
        End Get
        Set(ByVal Value As String)
            lcl_AUX06 = Value
        End Set
    End Property
    Public Property CONMULTI() As Boolean
        Get
            Return lcl_CONMULTI
        End Get
        Set(ByVal Value As Boolean)
            lcl_CONMULTI = Value
        End Set
    End Property
    Public Property UNIMULTI() As Integer
        Get
            Return lcl_UNIMULTI
        End Get
        Set(ByVal Value As Integer)
            lcl_UNIMULTI = Value
        End Set
    End Property
    Public Property MULTIPLO() As Double
        Get
            Return lcl_MULTIPLO
        End Get
        Set(ByVal Value As Double)
            lcl_MULTIPLO = Value
        End Set
    End Property
    Public Property TXTMULTI() As String
        Get
            Return lcl_TXTMULTI
        End Get
        Set(ByVal Value As String)
            lcl_TXTMULTI = Value
        End Set
    End Property

    '-----------

    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            ' Read live from Datos, unlike the lcl_CantidadRegistros snapshot.
            Return Datos.Rows.Count
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            ' The value is parsed as key/value pairs only to pick out Provider and Data Source for
            ' the other two setters. The full string, unchanged, goes to oCon.
            Dim ocsb As OleDb.OleDbConnectionStringBuilder
            lcl_ConnectionString = value
            ' A string that is not valid key/value syntax throws here, after lcl_ConnectionString
            ' has already been replaced.
            ocsb = New OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = ocsb.Provider
            lcl_DireccionDatos = ocsb.DataSource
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
            ' Rebuilds from the data source and provider only, so any other keywords previously in
            ' the connection string are dropped.
            Dim ocsb As New OleDb.OleDbConnectionStringBuilder
            lcl_ProveedorDeDatos = value
            ocsb.DataSource = lcl_DireccionDatos
            ocsb.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = ocsb.ConnectionString
            ' lcl_ConnectionString keeps the Provider keyword, while oCon gets the string without
            ' it, because SqlConnection rejects that keyword. After this, the ConnectionString
            ' getter returns the version that still has Provider.
            ocsb.Remove("Provider")
            oCon.ConnectionString = ocsb.ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            ' Same rebuild as ProveedorDeDatos, driven by the new data source instead of the
            ' provider.
            Dim ocsb As OleDb.OleDbConnectionStringBuilder
            lcl_DireccionDatos = value
            ocsb = New OleDb.OleDbConnectionStringBuilder
            ocsb.DataSource = lcl_DireccionDatos
            ocsb.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = ocsb.ConnectionString
            ocsb.Remove("Provider")
            oCon.ConnectionString = ocsb.ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' The value is appended verbatim, so it must start with its own ';' separator unless the
    ''' stored connection string already ends with one.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value

        End Set
    End Property


    '------------------------------------------Funcion Buscar()

    Public Function Buscar(ByVal sValorClave As String) As Integer

        Dim RowsEncontradas() As DataRow
        Dim NumeroDeRows As Integer

        ' Searches only the rows already in Datos, never the database. Single quotes are doubled,
        ' so O'Neil becomes 'O''Neil' inside the filter expression.
        RowsEncontradas = Datos.Select("KOPRAL = '" & Replace(sValorClave, "'", "''") & "'")
        NumeroDeRows = RowsEncontradas.Count
        ' Loads the first match without moving lcl_Indice, BOF or EOF, so a later MoveNext
        ' continues from the old position. A result of 0 leaves the current fields untouched.
        If NumeroDeRows > 0 Then CargaDatos(Datos.Rows.IndexOf(RowsEncontradas(0)))
        Return NumeroDeRows

    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim RowsEncontradas() As DataRow
        Dim NumeroDeRows As Integer

        ' The column name is bracketed so that it is read as a name, and the value is compared as
        ' a quoted string.
        RowsEncontradas = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        NumeroDeRows = RowsEncontradas.Count
        If NumeroDeRows > 0 Then CargaDatos(Datos.Rows.IndexOf(RowsEncontradas(0)))
        Return NumeroDeRows

    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim RowsEncontradas() As DataRow
        Dim NumeroDeRows As Integer

        ' The Integer and Long overloads put the value into the expression unquoted, using its
        ' ordinary string form, e.g. 42.
        RowsEncontradas = Datos.Select("[" & sCampo & "] = " & iValorClave)
        NumeroDeRows = RowsEncontradas.Count
        If NumeroDeRows > 0 Then CargaDatos(Datos.Rows.IndexOf(RowsEncontradas(0)))
        Return NumeroDeRows

    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim RowsEncontradas() As DataRow
        Dim NumeroDeRows As Integer

        RowsEncontradas = Datos.Select("[" & sCampo & "] = " & lValorClave)
        NumeroDeRows = RowsEncontradas.Count
        If NumeroDeRows > 0 Then CargaDatos(Datos.Rows.IndexOf(RowsEncontradas(0)))
        Return NumeroDeRows

    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim RowsEncontradas() As DataRow
        Dim NumeroDeRows As Integer

        ' CorrigeDecimal turns, for example, 2,5 under a comma-decimal culture into 2.5, the form
        ' that DataTable.Select expressions parse.
        RowsEncontradas = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        NumeroDeRows = RowsEncontradas.Count
        If NumeroDeRows > 0 Then CargaDatos(Datos.Rows.IndexOf(RowsEncontradas(0)))
        Return NumeroDeRows

    End Function

    '-----------------------------------Funcion NuevoIndice

    Private Function NuevoIndice() As Integer
        Dim iIndice As Integer = 0
        If Datos.Rows.Count = 0 Then
            iIndice = 0
        Else
            iIndice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If

        Return iIndice

    End Function

    '----------------------------------Parametros de Agregar() y Guardar()

    Private Sub CargaParametros(ByVal oCmd As SqlCommand, ByVal iConMulti As Integer)
        ' Shared by Agregar and Guardar so both bind the same 21 parameters, whose names must
        ' match the @ placeholders in each SQL text. String fields fall back to "" because
        ' AddWithValue with Nothing would leave a parameter without a value. The CONMULTI integer
        ' comes from the caller.
        With oCmd.Parameters
            .AddWithValue("@KOPRAL", If(lcl_KOPRAL, ""))
            .AddWithValue("@KOPR", If(lcl_KOPR, ""))
            .AddWithValue("@NOKOPRAL", If(lcl_NOKOPRAL, ""))
            .AddWithValue("@KOEN", If(lcl_KOEN, ""))
            .AddWithValue("@NMARCA", If(lcl_NMARCA, ""))
            .AddWithValue("@CANTMINCOM", lcl_CANTMINCOM)
            .AddWithValue("@MULTDECOM", lcl_MULTDECOM)
            .AddWithValue("@KOPRAL2", If(lcl_KOPRAL2, ""))
            .AddWithValue("@KOPRAL3", If(lcl_KOPRAL3, ""))
            .AddWithValue("@KOPRAL4", If(lcl_KOPRAL4, ""))
            .AddWithValue("@KOPRAL5", If(lcl_KOPRAL5, ""))
            .AddWithValue("@AUX01", If(lcl_AUX01, ""))
            .AddWithValue("@AUX02", If(lcl_AUX02, ""))
            .AddWithValue("@AUX03", If(lcl_AUX03, ""))
            .AddWithValue("@AUX04", If(lcl_AUX04, ""))
            .AddWithValue("@AUX05", If(lcl_AUX05, ""))
            .AddWithValue("@AUX06", If(lcl_AUX06, ""))
            .AddWithValue("@CONMULTI", iConMulti)
            .AddWithValue("@UNIMULTI", lcl_UNIMULTI)
            .AddWithValue("@MULTIPLO", lcl_MULTIPLO)
            .AddWithValue("@TXTMULTI", If(lcl_TXTMULTI, ""))
        End With
    End Sub

    '----------------------------------Agregar()

    Public Function Agregar() As Integer

        ' Opened before the command is built, so an already open connection throws here with
        ' nothing executed.
        oCon.Open()

        Dim oData As SqlDataAdapter
        Dim oRow As DataRow

        ' The adapter only carries the command; no Fill or Update runs through it.
        oData = New SqlDataAdapter("", oCon)
        oData.InsertCommand = New SqlCommand("INSERT INTO TABCODAL " &
                                              "(" &
                                              "KOPRAL," &
                                              "KOPR," &
                                              "NOKOPRAL," &
                                              "KOEN," &
                                              "NMARCA," &
                                              "CANTMINCOM," &
                                              "MULTDECOM," &
                                              "KOPRAL2," &
                                              "KOPRAL3," &
                                              "KOPRAL4," &
                                              "KOPRAL5," &
                                              "AUX01," &
                                              "AUX02," &
                                              "AUX03," &
                                              "AUX04," &
                                              "AUX05," &
                                              "AUX06," &
                                              "CONMULTI," &
                                              "UNIMULTI," &
                                              "MULTIPLO," &
                                              "TXTMULTI" &
                                              ")" &
                                              "VALUES(" &
                                              "@KOPRAL," &
                                              "@KOPR," &
                                              "@NOKOPRAL," &
                                              "@KOEN," &
                                              "@NMARCA," &
                                              "@CANTMINCOM," &
                                              "@MULTDECOM," &
                                              "@KOPRAL2," &
                                              "@KOPRAL3," &
                                              "@KOPRAL4," &
                                              "@KOPRAL5," &
                                              "@AUX01," &
                                              "@AUX02," &
                                              "@AUX03," &
                                              "@AUX04," &
                                              "@AUX05," &
                                              "@AUX06," &
                                              "@CONMULTI," &
                                              "@UNIMULTI," &
                                              "@MULTIPLO," &
                                              "@TXTMULTI" &
                                              ")", oCon)
        CargaParametros(oData.InsertCommand, CInt(lcl_CONMULTI))

        Try
            ' Returns the rows affected, or 0 after the error is shown; after an error the
            ' in-memory steps below are skipped.
            Agregar = oData.InsertCommand.ExecuteNonQuery
        Catch ex As Exception
            ' Closing here matters: the next call to any method opens oCon again and would throw
            ' if it were left open.
            MsgBox(ex.Message)
            Agregar = 0
            oData.Dispose()
            oCon.Close()
            Exit Function
        End Try

        oData.Dispose()
        ' Must be closed before the branch below, because EjecutaQry opens oCon itself.
        oCon.Close()

        ' When Datos has no rows, the new record is read back from the database by KOPRAL, KOPR
        ' and KOEN and then made current by MoveFirst. This also gives a never-filled Datos its
        ' columns. Otherwise a row is built from the fields and appended with no further database
        ' round trip.
        If Datos.Rows.Count = 0 Then
            EjecutaQry("SELECT * FROM TABCODAL WHERE KOPRAL='" & Replace(lcl_KOPRAL, "'", "''") & "' AND KOPR='" & Replace(lcl_KOPR, "'", "''") & "' AND KOEN='" & Replace(lcl_KOEN, "'", "''") & "'")
            MoveFirst()
        Else
            ' The appended row stays in the Added state, and lcl_Indice does not move to it.
            oRow = Datos.NewRow()
            oRow.BeginEdit()
            oRow("KOPRAL") = lcl_KOPRAL
            oRow("KOPR") = lcl_KOPR
            oRow("NOKOPRAL") = lcl_NOKOPRAL
            oRow("KOEN") = lcl_KOEN
            oRow("NMARCA") = lcl_NMARCA
            oRow("CANTMINCOM") = lcl_CANTMINCOM
            oRow("MULTDECOM") = lcl_MULTDECOM
            oRow("KOPRAL2") = lcl_KOPRAL2
            oRow("KOPRAL3") = lcl_KOPRAL3
            oRow("KOPRAL4") = lcl_KOPRAL4
            oRow("KOPRAL5") = lcl_KOPRAL5
            oRow("AUX01") = lcl_AUX01
            oRow("AUX02") = lcl_AUX02
            oRow("AUX03") = lcl_AUX03
            oRow("AUX04") = lcl_AUX04
            oRow("AUX05") = lcl_AUX05
            oRow("AUX06") = lcl_AUX06
            oRow("CONMULTI") = lcl_CONMULTI
            oRow("UNIMULTI") = lcl_UNIMULTI
            oRow("MULTIPLO") = lcl_MULTIPLO
            oRow("TXTMULTI") = lcl_TXTMULTI
            oRow.EndEdit()
            Datos.Rows.Add(oRow)
            lcl_Nuevo = False
        End If

    End Function

    '-----------------Funcion Guardar()

    Public Function Guardar() As Integer

        oCon.Open()

        Dim oData As New SqlDataAdapter("", oCon)
        Dim RowsEncontradas() As DataRow
        Dim oRow As DataRow

        oData.UpdateCommand = New SqlCommand("UPDATE TABCODAL SET " &
                                             "TABCODAL.KOPRAL = @KOPRAL" &
                                             ", TABCODAL.KOPR = @KOPR" &
                                             ", TABCODAL.NOKOPRAL = @NOKOPRAL" &
                                             ", TABCODAL.KOEN = @KOEN" &
                                             ", TABCODAL.NMARCA = @NMARCA" &
                                             ", TABCODAL.CANTMINCOM = @CANTMINCOM" &
                                             ", TABCODAL.MULTDECOM = @MULTDECOM" &
                                             ", TABCODAL.KOPRAL2 = @KOPRAL2" &
                                             ", TABCODAL.KOPRAL3 = @KOPRAL3" &
                                             ", TABCODAL.KOPRAL4 = @KOPRAL4" &
                                             ", TABCODAL.KOPRAL5 = @KOPRAL5" &
                                             ", TABCODAL.AUX01 = @AUX01" &
                                             ", TABCODAL.AUX02 = @AUX02" &
                                             ", TABCODAL.AUX03 = @AUX03" &
                                             ", TABCODAL.AUX04 = @AUX04" &
                                             ", TABCODAL.AUX05 = @AUX05" &
                                             ", TABCODAL.AUX06 = @AUX06" &
                                             ", TABCODAL.CONMULTI = @CONMULTI" &
                                             ", TABCODAL.UNIMULTI = @UNIMULTI" &
                                             ", TABCODAL.MULTIPLO = @MULTIPLO" &
                                             ", TABCODAL.TXTMULTI = @TXTMULTI" &
                                             " WHERE TABCODAL.KOPRAL = @KOPRALCLAVE AND KOEN = @KOENCLAVE", oCon)
        ' The UPDATE finds the row by the trimmed KOPRAL and KOEN now in the fields. For example,
        ' if a row loaded with KOPRAL A1 is edited to A2 before saving, the command targets rows
        ' where KOPRAL is A2, not the original row.
        CargaParametros(oData.UpdateCommand, If(lcl_CONMULTI, 1, 0))
        oData.UpdateCommand.Parameters.AddWithValue("@KOPRALCLAVE", lcl_KOPRAL.Trim())
        oData.UpdateCommand.Parameters.AddWithValue("@KOENCLAVE", lcl_KOEN.Trim())

        Try
            ' Returns the number of rows affected. A result of 0 from a non-matching key does not
            ' stop the in-memory update below.
            Guardar = oData.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Guardar = 0
            oData.Dispose()
            oCon.Close()
            Exit Function
        End Try

        oData.Dispose()
        oCon.Close()

        ' Only KOPRAL is matched in memory, not KOEN, and only the first match is overwritten.
        ' AcceptChanges marks that row Unchanged so it does not show as a pending edit. If nothing
        ' matches, Datos is left alone.
        If Datos.Rows.Count > 0 Then
            RowsEncontradas = Datos.Select("KOPRAL = '" & Replace(lcl_KOPRAL, "'", "''") & "'")
            If RowsEncontradas.Length = 0 Then Exit Function
            RowsEncontradas(0).BeginEdit()
            RowsEncontradas(0)("KOPRAL") = lcl_KOPRAL
            RowsEncontradas(0)("KOPR") = lcl_KOPR
            RowsEncontradas(0)("NOKOPRAL") = lcl_NOKOPRAL
            RowsEncontradas(0)("KOEN") = lcl_KOEN
            RowsEncontradas(0)("NMARCA") = lcl_NMARCA
            RowsEncontradas(0)("CANTMINCOM") = lcl_CANTMINCOM
            RowsEncontradas(0)("MULTDECOM") = lcl_MULTDECOM
            RowsEncontradas(0)("KOPRAL2") = lcl_KOPRAL2
            RowsEncontradas(0)("KOPRAL3") = lcl_KOPRAL3
            RowsEncontradas(0)("KOPRAL4") = lcl_KOPRAL4
            RowsEncontradas(0)("KOPRAL5") = lcl_KOPRAL5
            RowsEncontradas(0)("AUX01") = lcl_AUX01
            RowsEncontradas(0)("AUX02") = lcl_AUX02
            RowsEncontradas(0)("AUX03") = lcl_AUX03
            RowsEncontradas(0)("AUX04") = lcl_AUX04
            RowsEncontradas(0)("AUX05") = lcl_AUX05
            RowsEncontradas(0)("AUX06") = lcl_AUX06
            RowsEncontradas(0)("CONMULTI") = lcl_CONMULTI
            RowsEncontradas(0)("UNIMULTI") = lcl_UNIMULTI
            RowsEncontradas(0)("MULTIPLO") = lcl_MULTIPLO
            RowsEncontradas(0)("TXTMULTI") = lcl_TXTMULTI
            RowsEncontradas(0).EndEdit()
            RowsEncontradas(0).AcceptChanges()
        Else
            ' With Datos empty, the saved row is read back, and Guardar then returns the number of
            ' rows fetched instead of the UPDATE count. CargaDatos(0) runs even if the fill
            ' failed, in which case it simply leaves the fields blank. lcl_Indice is not set.
            oCon.Open()
            oData = New SqlDataAdapter("", oCon)
            oData.SelectCommand = New SqlCommand("SELECT * FROM TABCODAL WHERE KOPRAL = @KOPRAL AND KOEN = @KOEN", oCon)
            oData.SelectCommand.Parameters.AddWithValue("@KOPRAL", lcl_KOPRAL.Trim())
            oData.SelectCommand.Parameters.AddWithValue("@KOEN", lcl_KOEN.Trim())
            Try
                Guardar = oData.Fill(Datos)
            Catch ex As Exception
                MsgBox(ex.Message)
                Guardar = 0
            End Try
            CargaDatos(0)
            oData.Dispose()
            oCon.Close()

        End If

    End Function

    '--------------------Funcion Eliminar()

    Public Function Eliminar() As Integer

        oCon.Open()

        Dim oData As New SqlDataAdapter("", oCon)
        ' The DELETE matches on KOPRAL alone, whatever the KOEN, and the method returns the number
        ' of rows affected.
        oData.DeleteCommand = New SqlCommand("DELETE FROM TABCODAL WHERE KOPRAL = @KOPRAL", oCon)
        oData.DeleteCommand.Parameters.AddWithValue("@KOPRAL", If(lcl_KOPRAL, ""))

        Dim RowsEncontradas() As DataRow

        Try
            Eliminar = oData.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Eliminar = 0
            oData.Dispose()
            oCon.Close()
            Exit Function
        End Try

        RowsEncontradas = Datos.Select("KOPRAL = '" & Replace(lcl_KOPRAL, "'", "''") & "'")
        ' Only the first in-memory row with that KOPRAL is removed. The fields keep the deleted
        ' record's values and lcl_Indice is not adjusted, so a Move call is needed to load a
        ' remaining row.
        If RowsEncontradas.Length > 0 Then Datos.Rows.Remove(RowsEncontradas(0))

        oData.Dispose()
        oCon.Close()

    End Function

    ' Funcion Qry()
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim Registros As Integer = 0
        ' The pending ParametrosConexion text is applied once, before the connection opens.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim oData As New SqlDataAdapter("", oCon)
        ' Dispatches on the first six characters, lowercased, so the statement must begin directly
        ' with the keyword. Text such as " SELECT" with a leading space, or a WITH query, matches
        ' no case, runs nothing and returns 0.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                ' The adapter was created with command text, so it already has a SelectCommand and
                ' only the text needs replacing.
                oData.SelectCommand.CommandText = StringQry
                ' Rows are cleared but the columns are kept, so a SELECT with a different column
                ' list adds its columns to the existing schema of Datos. The leftover columns then
                ' load as empty or zero in CargaDatos.
                Datos.Rows.Clear()
                Try
                    ' Returns the number of rows added, or 0 after a MsgBox.
                    Registros = oData.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                ' The insert, update and delete cases return the number of rows affected and leave
                ' Datos untouched, so the cursor shows old data until it is reloaded.
                oData.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    Registros = oData.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                oData.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    Registros = oData.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                oData.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    Registros = oData.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        oData.Dispose()
        oCon.Close()
        Return Registros
    End Function


    ' Construct
    Public Sub New()
        ' Field initializers have already run, so lcl_ConnectionString holds sConexion. The string
        ' built from the empty provider and data source is used only when sConexion is empty.
        Dim ocsb As New OleDb.OleDbConnectionStringBuilder
        ocsb.DataSource = lcl_DireccionDatos
        ocsb.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then lcl_ConnectionString = ocsb.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub


    ' Recargar datos de la tabla 
    Public Sub RecargaDatosTabla()

        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' Unlike EjecutaQry, this never opens oCon. Fill opens and closes the connection by itself
        ' when it is closed, and the Close call below does no harm.
        Dim oData As New SqlDataAdapter("SELECT * FROM TABCODAL", oCon)

        ' Removes the rows but keeps the columns that earlier queries added.
        Datos.Clear()
        ' Refreshes the lcl_CantidadRegistros snapshot. Unlike the other methods, a failure here
        ' is not caught and reaches the caller.
        lcl_CantidadRegistros = oData.Fill(Datos)
        oData.Dispose()
        oCon.Close()
        ' The index is set, but CargaDatos is not called and BOF and EOF are not reset, so the
        ' fields keep their previous values until MoveFirst or Indice loads a row.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub

    ' Cuenta la cantidad de registros en el DataTable
    Public Sub CuentaRegistros()
        ' Brings the snapshot that the Indice setter checks back in line with Datos after rows are
        ' added or removed.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub


    ' Funcion Privada para intercambiar los puntos decimales de los 
    ' Valores Double (Cambia la coma decimal por punto decimal)
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        ' Swaps the culture's decimal separator for '.', e.g. '3,75' becomes '3.75' under a
        ' culture that uses ','. When the culture already uses '.', the text is returned as it
        ' came.
        Dim valorfinal As String = ""
        Dim s As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If s <> "." Then
            valorfinal = Replace(vOriginal, s, ".")
        Else
            valorfinal = vOriginal
        End If
        Return valorfinal
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim valorfinal As String = ""
        ' My.Application.Culture is the current culture, the same one VB uses for the implicit
        ' number-to-string conversion below, so the separator found here matches the one in the
        ' converted text.
        Dim s As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If s <> "." Then
            ' The implicit conversion formats with the current culture, e.g. 0.5 becomes '0,5',
            ' which the next line turns into '0.5'.
            valorfinal = vOriginal
            valorfinal = Replace(valorfinal, s, ".")
        Else
            valorfinal = vOriginal
        End If
        Return valorfinal
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim valorfinal As String = ""
        Dim s As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If s <> "." Then
            ' Same two steps as the Single overload. This is the overload that Buscar's Double
            ' search calls.
            valorfinal = vOriginal
            valorfinal = Replace(valorfinal, s, ".")
        Else
            valorfinal = vOriginal
        End If
        Return valorfinal

    End Function


End Class
