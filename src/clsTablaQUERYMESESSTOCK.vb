' Wraps an in-memory DataTable of per-product stock figures behind a cursor-style record object.
' RecargaDatosTabla or EjecutaQry fills Datos from SQL Server through the shared oCon connection.
' The Move methods, Indice and Buscar then pick a row, and CargaDatos copies its columns into
' private fields exposed as properties. The position lives in lcl_Indice, so callers load data
' first, then position, then read properties. GuardaMediaMeses writes MEDIA and MESES back into
' the matching row of Datos only, and CorrigeDecimal formats numbers for DataTable filter
' expressions.
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient


''' <summary>
''' Holds one current record at a time over Datos; every property getter returns the copy made by
''' CargaDatos or a value set since, never the live cell in Datos.
''' </summary>
Public Class clsTablaQUERYMESESSTOCK
    'ATRIBUTOS DE LA CLASE
    Private lcl_ConnectionString As String = "" 'Esta variable tiene la cadena de conexión
    Private lcl_Tabla As String = "QUERY" 'Indica el nombre de la tabla o vista sql
    Private lcl_DireccionDatos As String = "" 'Indica la dirección o ruta en donde se guarda el archivo
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Position of the current row in Datos; -1 means no row, as RecargaDatosTabla sets when its
    ''' query returns nothing.
    ''' </summary>
    Private lcl_Indice As Integer = -1 'Como llego al archivo
    ''' <summary>
    ''' Row count recorded by RecargaDatosTabla or CuentaRegistros; unlike Count it is not refreshed
    ''' by EjecutaQry, and the Indice setter checks against it.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' SqlParameter objects that EjecutaQry attaches to its select command on each call and
    ''' detaches again before returning.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "KOPR"

    Private lcl_KOPR As String
    Private lcl_NOKOPR As String
    Private lcl_STFI1 As Double
    Private lcl_VENTA As Double
    Private lcl_MEDIA As Double
    Private lcl_MESES As Double
    Private lcl_VALOR As Double
    Private lcl_Superfamilia As String
    Private lcl_Familia As String
    Private lcl_SubFamilia As String
    Private lcl_Marca As String
    Private lcl_ValorSobreStock As Double

    Private lcl_KOSU As String
    Private Reintentos As Integer = 0
    ''' <summary>
    ''' Shared result set for navigation, searches and GuardaMediaMeses; both loaders clear its rows
    ''' first, so earlier rows are lost on every reload.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Its connection string is kept in step by ConnectionString, DireccionDatos, EjecutaQry and
    ''' RecargaDatosTabla, and both loaders close it at the end of their work.
    ''' </summary>
    Public oCon As New SqlConnection
    Private lcl_Nuevo As Boolean = False

    Public Property VALORSOBRESTOCK() As Double
        Get
            Return lcl_ValorSobreStock
        End Get
        Set(ByVal vNewValue As Double)
            lcl_ValorSobreStock = vNewValue
        End Set
    End Property

    Public Property MARCA() As String
        Get
            Return lcl_Marca
        End Get
        Set(ByVal vNewValue As String)
            lcl_Marca = vNewValue
        End Set
    End Property

    Public Property SUBFAMILIA() As String
        Get
            Return lcl_SubFamilia
        End Get
        Set(ByVal vNewValue As String)
            lcl_SubFamilia = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Replacing the collection swaps the whole set EjecutaQry will attach; its items must be
    ''' SqlParameter objects for the loop there to run.
    ''' </summary>
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal vNewValue As Collection)
            lcl_Parametros = vNewValue
        End Set
    End Property

    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal NewValue As Boolean)
            lcl_Nuevo = NewValue
        End Set
    End Property

    ''' <summary>
    ''' Clears the fields for entry of a new record and raises the Nuevo flag; Datos and lcl_Indice
    ''' stay as they were, so no row is added.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' Drops the Nuevo flag and discards unsaved field changes.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' The current row is reloaded into the fields, and Datos keeps its rows.
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Live row count of Datos, which can differ from CantidadRegistros after EjecutaQry until
    ''' CuentaRegistros is called.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Changed only by the Move methods; reloads, searches and the Indice setter leave it as it
    ''' was.
    ''' </summary>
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
        Set(ByVal NewValue As Integer)
            ' A value equal to lcl_CantidadRegistros passes this check; CargaDatos then finds it
            ' past the last row and leaves the fields cleared.
            If NewValue > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = NewValue
            CargaDatos(NewValue)
        End Set
    End Property

    ''' <summary>
    ''' Clears every field first, so a column missing from Datos leaves its field at "" or 0 rather
    ''' than the previous row's value, and DBNull cells map to the same defaults. With the columns
    ''' RecargaDatosTabla returns, KOSU, SUBFAMILIA, MARCA and VALORSOBRESTOCK therefore stay empty.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' An empty table or an index past the last row leaves all fields cleared without raising
        ' an error.
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        If Datos.Columns.Contains("KOSU") Then _
            lcl_KOSU = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOSU")), "", Datos.Rows(vIndice).Item("KOSU"))
        If Datos.Columns.Contains("KOPR") Then _
            lcl_KOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOPR")), "", Datos.Rows(vIndice).Item("KOPR"))
        If Datos.Columns.Contains("NOKOPR") Then _
            lcl_NOKOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOPR")), "", Datos.Rows(vIndice).Item("NOKOPR"))
        If Datos.Columns.Contains("STFI1") Then _
            lcl_STFI1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("STFI1")), 0, Datos.Rows(vIndice).Item("STFI1"))
        If Datos.Columns.Contains("VENTA") Then _
            lcl_VENTA = IIf(IsDBNull(Datos.Rows(vIndice).Item("VENTA")), 0, Datos.Rows(vIndice).Item("VENTA"))
        If Datos.Columns.Contains("MEDIA") Then _
            lcl_MEDIA = IIf(IsDBNull(Datos.Rows(vIndice).Item("MEDIA")), 0, Datos.Rows(vIndice).Item("MEDIA"))
        If Datos.Columns.Contains("MESES") Then _
            lcl_MESES = IIf(IsDBNull(Datos.Rows(vIndice).Item("MESES")), 0, Datos.Rows(vIndice).Item("MESES"))
        If Datos.Columns.Contains("VALOR") Then _
            lcl_VALOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("VALOR")), 0, Datos.Rows(vIndice).Item("VALOR"))
        If Datos.Columns.Contains("SUPERFAMILIA") Then _
            lcl_Superfamilia = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUPERFAMILIA")), "", Datos.Rows(vIndice).Item("SUPERFAMILIA"))
        If Datos.Columns.Contains("FAMILIA") Then _
            lcl_Familia = IIf(IsDBNull(Datos.Rows(vIndice).Item("FAMILIA")), "", Datos.Rows(vIndice).Item("FAMILIA"))
        If Datos.Columns.Contains("SUBFAMILIA") Then _
            lcl_SubFamilia = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUBFAMILIA")), "", Datos.Rows(vIndice).Item("SUBFAMILIA"))
        If Datos.Columns.Contains("MARCA") Then _
            lcl_Marca = IIf(IsDBNull(Datos.Rows(vIndice).Item("MARCA")), "", Datos.Rows(vIndice).Item("MARCA"))
        If Datos.Columns.Contains("VALORSOBRESTOCK") Then _
            lcl_ValorSobreStock = IIf(IsDBNull(Datos.Rows(vIndice).Item("VALORSOBRESTOCK")), 0, Datos.Rows(vIndice).Item("VALORSOBRESTOCK"))
    End Sub

    ''' <summary>
    ''' At the last row it only raises EOF and keeps the current fields. Example: with 3 rows and
    ''' the index at 2, EOF becomes true and the index stays 2; from -1 with rows present it steps
    ''' to row 0.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice += 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    ''' <summary>
    ''' At row 0 or -1 it only raises BOF; the index and fields are not changed.
    ''' </summary>
    Public Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice -= 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    ''' <summary>
    ''' On an empty table both BOF and EOF are raised and lcl_Indice is left unchanged.
    ''' </summary>
    Public Sub MoveLast()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True 'Nogay datos
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = Datos.Rows.Count - 1
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Same empty-table handling as MoveLast; otherwise positions at row 0 and loads it.
    ''' </summary>
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True 'Nogay datos
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Resets KOSU and every data field to empty text or zero; the position, the flags and Datos
    ''' are untouched.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_KOSU = ""
        lcl_KOPR = ""
        lcl_NOKOPR = ""
        lcl_STFI1 = 0
        lcl_VENTA = 0
        lcl_MEDIA = 0
        lcl_MESES = 0
        lcl_VALOR = 0
        lcl_Superfamilia = ""
        lcl_Familia = ""
        lcl_SubFamilia = ""
        lcl_Marca = ""
        lcl_ValorSobreStock = 0
    End Sub

    Public Property KOSU() As String
        Get
            Return lcl_KOSU
        End Get
        Set(ByVal vNewValue As String)
            lcl_KOSU = vNewValue
        End Set
    End Property

    Public Property FAMILIA() As String
        Get
            Return lcl_Familia
        End Get
        Set(ByVal vNewValue As String)
            lcl_Familia = vNewValue
        End Set
    End Property

    Public Property SUPERFAMILIA() As String
        Get
            Return lcl_Superfamilia
        End Get
        Set(ByVal vNewValue As String)
            lcl_Superfamilia = vNewValue
        End Set
    End Property

    Public Property KOPR() As String
        Get
            Return lcl_KOPR
        End Get
        Set(ByVal vNewValue As String)
            lcl_KOPR = vNewValue
        End Set
    End Property

    Public Property NOKOPR() As String
        Get
            Return lcl_NOKOPR
        End Get
        Set(ByVal vNewValue As String)
            lcl_NOKOPR = vNewValue
        End Set
    End Property

    Public Property STFI1() As Double
        Get
            Return lcl_STFI1
        End Get
        Set(ByVal vNewValue As Double)
            lcl_STFI1 = vNewValue
        End Set
    End Property

    Public Property VENTA() As Double
        Get
            Return lcl_VENTA
        End Get
        Set(ByVal vNewValue As Double)
            lcl_VENTA = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Writes the current MEDIA and MESES fields into the first Datos row whose KOPR and KOSU equal
    ''' the given values. Such a row must exist and Datos must have a KOSU column, or the lookup
    ''' fails. Single quotes are doubled, so a code such as AB'1 becomes 'AB''1' in the filter.
    ''' </summary>
    Public Sub GuardaMediaMeses(ByVal Codigo As String, ByVal Sucursal As String)
        Dim Tempo() As DataRow = Datos.Select("KOPR = '" & Replace(Codigo, "'", "''") & "' AND KOSU = '" & Replace(Sucursal, "'", "''") & "'")
        Tempo(0).BeginEdit()
        Tempo(0).Item("MEDIA") = lcl_MEDIA
        Tempo(0).Item("MESES") = lcl_MESES
        Tempo(0).EndEdit()
        ' AcceptChanges marks the row unchanged, so the new values live only in Datos and would
        ' not be seen as pending edits by a later adapter update.
        Tempo(0).AcceptChanges()
    End Sub

    ''' <summary>
    ''' Same write-back, keyed on the record's own KOPR and KOSU fields, so it targets the row
    ''' CargaDatos last loaded only while those two fields are unchanged.
    ''' </summary>
    Public Sub GuardaMediaMeses()
        Dim Tempo() As DataRow = Datos.Select("KOPR = '" & Replace(lcl_KOPR, "'", "''") & "' AND KOSU = '" & Replace(lcl_KOSU, "'", "''") & "'")
        Tempo(0).BeginEdit()
        Tempo(0).Item("MEDIA") = lcl_MEDIA
        Tempo(0).Item("MESES") = lcl_MESES
        Tempo(0).EndEdit()
        Tempo(0).AcceptChanges()
    End Sub

    Public Property MEDIA() As Double
        Get
            Return lcl_MEDIA
        End Get
        Set(ByVal vNewValue As Double)
            lcl_MEDIA = vNewValue
        End Set
    End Property

    Public Property MESES() As Double
        Get
            Return lcl_MESES
        End Get
        Set(ByVal vNewValue As Double)
            lcl_MESES = vNewValue
        End Set
    End Property

    Public Property VALOR() As Double
        Get
            Return lcl_VALOR
        End Get
        Set(ByVal vNewValue As Double)
            lcl_VALOR = vNewValue
        End Set
    End Property

    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' Stores the string, reads its Provider and Data Source keywords through an OLE DB builder to
    ''' fill ProveedorDeDatos and DireccionDatos, and passes the full string to oCon.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal vNewValue As String)
            lcl_ConnectionString = vNewValue
            ' A string the builder cannot parse throws here, after lcl_ConnectionString has
            ' already changed but before oCon is updated.
            Dim VCnx As New OleDb.OleDbConnectionStringBuilder(vNewValue)
            lcl_ProveedorDeDatos = VCnx.Provider
            lcl_DireccionDatos = VCnx.DataSource
            oCon.ConnectionString = vNewValue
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
        Set(ByVal vNewValue As String)
            'NOTHING-->Es un atributo que no se puede escribir, se calcula mediante la cadena de conexión.
        End Set
    End Property

    ''' <summary>
    ''' Unlike the ConnectionString setter, this one leaves ProveedorDeDatos as it was.
    ''' </summary>
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal vNewValue As String)
            lcl_DireccionDatos = vNewValue
            ' The connection string is rebuilt from just the data source, so any
            ' other keywords set earlier are dropped.
            Dim VConStringBuilder As New OleDb.OleDbConnectionStringBuilder
            VConStringBuilder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = VConStringBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' The text is appended verbatim to the connection string at the next EjecutaQry or
    ''' RecargaDatosTabla call. It therefore needs a leading ';' unless the connection string
    ''' already ends with one.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal vNewValue As String)
            lcl_ParametrosConexion = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Returns how many rows have KOPR equal to the key and loads the first of them into the
    ''' fields. lcl_Indice is not moved, so a following MoveNext continues from the old position.
    ''' With no match the fields keep their current values.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim Tempo() As DataRow = Datos.Select("KOPR = '" & Replace(sValorClave, "'", "''") & "'")
        Dim ValorRetorno As Integer = Tempo.Count
        If Tempo.Count > 0 Then CargaDatos(Datos.Rows.IndexOf(Tempo(0)))
        Return ValorRetorno

    End Function

    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        ' The column name is wrapped in brackets, so names with spaces still parse; the value is
        ' compared as quoted text.
        Dim Tempo() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")

        Dim ValorRetorno As Integer = Tempo.Count
        If Tempo.Count > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Tempo(0)))
        End If
        Return ValorRetorno
    End Function

    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        ' The key is appended as plain digits, so the named column must be numeric for the
        ' comparison to match.
        Dim Tempo() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Dim ValorRetorno As Integer = Tempo.Count
        If Tempo.Count > 0 Then CargaDatos(Datos.Rows.IndexOf(Tempo(0)))
        Return ValorRetorno
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim Tempo() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Dim ValorRetorno As Integer = Tempo.Count
        If Tempo.Count > 0 Then CargaDatos(Datos.Rows.IndexOf(Tempo(0)))
        Return ValorRetorno
    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        ' CorrigeDecimal forces a point as the decimal separator, which DataTable filter
        ' expressions expect whatever the culture.
        Dim Tempo() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Dim ValorRetorno As Integer = Tempo.Count
        If Tempo.Count > 0 Then CargaDatos(Datos.Rows.IndexOf(Tempo(0)))
        Return ValorRetorno
    End Function

    ''' <summary>
    ''' Derives the next key as one more than the first column of the last row, or 0 for an empty
    ''' table. Example: a last-row value of 41 gives 42.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim NewIndice As Integer = 0
        If Datos.Rows.Count = 0 Then
            NewIndice = 0
        Else
            NewIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
        Return NewIndice
    End Function

    'Esta función se encarga de ejecutar consultas en SQL siempre y cuando sean select, insert, update, delete y devuelve el número de registros afectados
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        ' Returns the rows filled or affected, or 0 when the command throws, because errors are
        ' shown in a message box instead of being passed on.
        Dim RecordAffected As Integer = 0
        ' ParametrosConexion is appended once and then emptied, so the addition stays in the
        ' connection string and repeated calls do not append it again.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Dim VDataAdapter As New SqlDataAdapter("", oCon)

        ' Only the select command gets these parameters; the insert, update and delete branches
        ' build new SqlCommand objects without them.
        For Each vParm As SqlParameter In lcl_Parametros
            VDataAdapter.SelectCommand.Parameters.Add(vParm)
        Next
        ' Open sits outside every Try, so a connection failure propagates to the caller and
        ' nothing below runs.
        oCon.Open()

        ' Dispatch uses the first six characters in lower case. "UPDATE t ..." gives "update",
        ' while " select ..." with a leading space gives " selec" and lands in Case Else, which
        ' still fills Datos.
        Select Case LCase(Microsoft.VisualBasic.Left(StringQry, 6))
            Case "select"
                VDataAdapter.SelectCommand.CommandText = StringQry
                ' Only rows are cleared; existing columns stay, and Fill adds any new columns the
                ' query returns.
                Datos.Rows.Clear()
                Try
                    RecordAffected = VDataAdapter.Fill(Datos)
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            Case "insert"
                VDataAdapter.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    RecordAffected = VDataAdapter.InsertCommand.ExecuteNonQuery()
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            Case "update"
                VDataAdapter.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    RecordAffected = VDataAdapter.UpdateCommand.ExecuteNonQuery()
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            Case "delete"
                VDataAdapter.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    RecordAffected = VDataAdapter.DeleteCommand.ExecuteNonQuery()
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            ' Any other text, such as a statement starting with WITH or EXEC, is run as a
            ' result-returning query with a 600-second timeout.
            Case Else
                VDataAdapter.SelectCommand.CommandText = StringQry
                VDataAdapter.SelectCommand.CommandTimeout = 600
                Datos.Rows.Clear()
                Try
                    RecordAffected = VDataAdapter.Fill(Datos)
                    Reintentos = 0
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try

        End Select
        ' Clearing the collection detaches the shared SqlParameter objects, since a parameter can
        ' belong to only one command's collection at a time and the next call adds them again.
        VDataAdapter.SelectCommand.Parameters.Clear()
        VDataAdapter.Dispose()
        oCon.Close()
        Return RecordAffected
    End Function

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills Datos and CantidadRegistros but loads no row into the fields, so callers must follow
    ''' with MoveFirst, Indice or CargaDatos before reading properties.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Lists each product stocked at the branch set in the script and not blocked with 'T'.
        ' VENTA is the sum of CAPRCO1 over MAEDDO lines from the last 12 months, MEDIA is VENTA
        ' over 12, and MESES is STFI1 over MEDIA, or 0 when MEDIA is 0. Example: STFI1 30 and
        ' VENTA 120 give MEDIA 10 and MESES 3. VALOR is PP01UD times STFI1 from the TABPRE row for
        ' @KOLT, so products without that row are left out. Rows come sorted by MESES descending.
        Dim vDataAdapter As New SqlDataAdapter("DECLARE @SUCURSAL NVARCHAR(3), @FINI DATE, @FFIN DATE,@MESES INT SET @SUCURSAL='CH' SET @MESES=12 SET @FFIN=GETDATE() SET @FINI=DATEADD(MONTH,(@MESES*-1), @FFIN) SELECT RESULTADO.KOPR,RESULTADO.NOKOPR,RESULTADO.STFI1,RESULTADO.VENTA,RESULTADO.MEDIA,(SELECT CASE RESULTADO.MEDIA WHEN 0 THEN 0 ELSE (RESULTADO.STFI1/RESULTADO.MEDIA) END) AS MESES, (P.PP01UD*RESULTADO.STFI1) AS VALOR, SUPERFAMILIA, FAMILIA FROM (SELECT KOPR, NOKOPR, STFI1, VENTA, VENTA/@MESES AS MEDIA, (SELECT FMPR FROM MAEPR WHERE KOPR=R.KOPR) AS SUPERFAMILIA, (SELECT PFPR FROM MAEPR WHERE KOPR=R.KOPR) AS FAMILIA FROM(SELECT M.KOPR, M.NOKOPR, S.STFI1, (SELECT COALESCE(SUM(CAPRCO1),0) FROM MAEDDO WHERE KOPRCT=M.KOPR AND MAEDDO.FEEMLI BETWEEN @FINI AND @FFIN) AS VENTA FROM MAEST AS S, MAEPR AS M WITH (NOLOCK) WHERE M.KOPR=S.KOPR AND COALESCE(M.BLOQUEAPR,' ') != 'T' AND KOSU = @SUCURSAL) AS R) AS RESULTADO, TABPRE AS P WHERE P.KOPR=RESULTADO.KOPR AND P.KOLT=@KOLT ORDER BY MESES DESC", oCon)
        ' @KOLT is the last three characters of ModuloGeneral.TablaCompras; a shorter value throws
        ' here.
        vDataAdapter.SelectCommand.Parameters.AddWithValue("@KOLT", ModuloGeneral.TablaCompras.Substring(ModuloGeneral.TablaCompras.Length - 3))
        Datos.Clear()
        ' Fill opens and closes oCon itself when it starts closed, and its row count becomes
        ' CantidadRegistros.
        lcl_CantidadRegistros = vDataAdapter.Fill(Datos)
        vDataAdapter.Dispose()

        oCon.Close()
        ' Index 0 is set without loading the row, and BOF and EOF keep their previous values.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1 'Índice si no hay registros
        End If
    End Sub

    ''' <summary>
    ''' Brings CantidadRegistros in line with Datos after EjecutaQry, which the Indice setter relies
    ''' on for its range check.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    ''' <summary>
    ''' Text overload: replaces the culture's decimal separator with a point in an already formatted
    ''' number.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim ValorRetorno As String = ""
        Dim sep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sep <> "." Then
            ValorRetorno = Replace(vOriginal, sep, ".")
        Else
            ValorRetorno = vOriginal
        End If
        Return ValorRetorno

    End Function

    ''' <summary>
    ''' Works like the Double overload, converting the Single to text under the current culture
    ''' first.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim ValorRetorno As String = ""
        Dim sep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sep <> "." Then
            ValorRetorno = vOriginal
            ValorRetorno = Replace(ValorRetorno, sep, ".")
        Else
            ValorRetorno = vOriginal
        End If
        Return ValorRetorno

    End Function

    ''' <summary>
    ''' The Double is converted to text under the current culture before the swap. With a comma
    ''' separator, 2.5 becomes "2,5" and then "2.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim ValorRetorno As String = ""
        Dim sep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sep <> "." Then
            ValorRetorno = vOriginal
            ValorRetorno = Replace(ValorRetorno, sep, ".")
        Else
            ValorRetorno = vOriginal
        End If
        Return ValorRetorno

    End Function


End Class
