' Exposes a SQL Server login query as a record cursor over an in-memory DataTable.
' RecargaDatosTabla fills Datos from a fixed join; MoveFirst, MoveNext, Indice and Buscar then
' pick a row, and CargaDatos copies its columns into string fields that the properties expose.
' Guardar and Eliminar send those fields back through parameterized commands keyed by KOFU and
' then patch the matching cached row, while EjecutaQry runs caller-supplied text and refills Datos
' on a select. Every call shares the one SqlConnection oCon and opens and closes it itself.
' Connection settings reach oCon through ConnectionString, DireccionDatos or ParametrosConexion.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class clsTablaQUERYLOGIN
    Dim lcl_ConnectionString As String = ""
    Dim lcl_Tabla As String = "QUERYLOGIN"
    Dim lcl_DireccionDatos As String = ""
    Dim lcl_ParametrosConexion As String
    Dim lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means no current row. RecargaDatosTabla sets it to 0 or -1, and the Move methods and
    ''' Indice change it afterwards.
    ''' </summary>
    Dim lcl_Indice As Integer = -1
    ''' <summary>
    ''' SqlParameter objects that EjecutaQry attaches to its select command. Only the select command
    ''' receives them, even when the text is an insert, update or delete.
    ''' </summary>
    Dim lcl_Parametros As New Collection
    Dim lcl_CampoClave As String = "KOFU"
    ''' <summary>
    ''' Holds the cache of rows that every cursor, search and write-back method reads. Callers may
    ''' also read it directly.
    ''' </summary>
    Public Datos As New DataTable
    Public oCon As New SqlConnection
    Property Parametros() As Collection
        Get
            Parametros = lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
    Dim lcl_Nuevo As Boolean = False
    Public Property Nuevo() As Boolean
        Get
            Nuevo = lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Clears every field and raises the Nuevo flag but leaves lcl_Indice alone, so Cancelar can
    ''' return to the row that was current before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Throws away edits made through the property setters by reloading the row at lcl_Indice. If
    ''' that index is -1 or past the end, all fields stay empty.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    ReadOnly Property Count() As Integer
        Get
            Count = Datos.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' BOF and EOF change only in the four Move methods. RecargaDatosTabla, Indice and Buscar do
    ''' not reset them, so a flag can stay set after a reload.
    ''' </summary>
    Dim lcl_BOF As Boolean
    ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property

    Dim lcl_EOF As Boolean
    ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property

    ''' <summary>
    ''' Set only by RecargaDatosTabla and CuentaRegistros. After EjecutaQry refills Datos,
    ''' CantidadRegistros may differ from Count until CuentaRegistros is called.
    ''' </summary>
    Dim lcl_CantidadRegistros As Integer

    ''' <summary>
    ''' The guard rejects only values above lcl_CantidadRegistros, so negatives and a value equal to
    ''' the count are stored. For example, with 3 rows, setting 3 passes the guard and CargaDatos
    ''' then leaves every field empty.
    ''' </summary>
    Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal NuevoIndex As Integer)
            If NuevoIndex > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = NuevoIndex
            CargaDatos(NuevoIndex)
        End Set
    End Property

    ''' <summary>
    ''' Clears the fields first, so an empty table, an out-of-range index or a missing column each
    ''' leave "" behind. Each column present in Datos is copied with DBNull turned into "", and the
    ''' value is converted to String implicitly.
    ''' </summary>
    Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then Exit Sub
        'clsPropiedades
        If Datos.Columns.Contains("KOFU") Then lcl_KOFU = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFU")), "", Datos.Rows(vIndice).Item("KOFU"))
        If Datos.Columns.Contains("NOKOFU") Then lcl_NOKOFU = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOFU")), "", Datos.Rows(vIndice).Item("NOKOFU"))
        If Datos.Columns.Contains("PWFU") Then lcl_PWFU = IIf(IsDBNull(Datos.Rows(vIndice).Item("PWFU")), "", Datos.Rows(vIndice).Item("PWFU"))
        If Datos.Columns.Contains("PRED") Then lcl_PRED = IIf(IsDBNull(Datos.Rows(vIndice).Item("PRED")), "", Datos.Rows(vIndice).Item("PRED"))
        If Datos.Columns.Contains("SUCURSAL") Then lcl_SUCURSAL = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUCURSAL")), "", Datos.Rows(vIndice).Item("SUCURSAL"))
        If Datos.Columns.Contains("NSUCURSAL") Then lcl_NSUCURSAL = IIf(IsDBNull(Datos.Rows(vIndice).Item("NSUCURSAL")), "", Datos.Rows(vIndice).Item("NSUCURSAL"))
        If Datos.Columns.Contains("BODEGA") Then lcl_BODEGA = IIf(IsDBNull(Datos.Rows(vIndice).Item("BODEGA")), "", Datos.Rows(vIndice).Item("BODEGA"))
        If Datos.Columns.Contains("KOOP") Then lcl_KOOP = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOOP")), "", Datos.Rows(vIndice).Item("KOOP"))
        If Datos.Columns.Contains("MODALIDAD") Then lcl_MODALIDAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("MODALIDAD")), "", Datos.Rows(vIndice).Item("MODALIDAD"))
    End Sub

    ''' <summary>
    ''' At the last row, or with an empty table, it only raises EOF and leaves the index where it
    ''' was. For example, with 3 rows and index 2, EOF becomes True and the index stays 2.
    ''' </summary>
    Sub MoveNext()
        If lcl_Indice >= (Datos.Rows.Count - 1) Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = lcl_Indice + 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    ''' <summary>
    ''' At index 0 or -1 it only raises BOF. Otherwise it steps back one row and reloads it.
    ''' </summary>
    Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice = lcl_Indice - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    ''' <summary>
    ''' An empty table raises both BOF and EOF and leaves lcl_Indice unchanged.
    ''' </summary>
    Sub MoveLast()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = Datos.Rows.Count - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = 0
            CargaDatos(lcl_Indice)
        End If
    End Sub

    ''' <summary>
    ''' Gives every field "" instead of Nothing, so readers of the properties and the If(x, "")
    ''' coalescing in Guardar start from empty strings.
    ''' </summary>
    Private Sub LimpiaDatos()
        'clsPropiedades
        lcl_KOFU = ""
        lcl_NOKOFU = ""
        lcl_PWFU = ""
        lcl_PRED = ""
        lcl_SUCURSAL = ""
        lcl_NSUCURSAL = ""
        lcl_BODEGA = ""
        lcl_KOOP = ""
        lcl_MODALIDAD = ""

    End Sub
    'clsPropiedades
    Dim lcl_KOFU As String
    Property KOFU() As String
        Get
            KOFU = lcl_KOFU
        End Get
        Set(ByVal value As String)
            lcl_KOFU = value
        End Set
    End Property

    Dim lcl_NOKOFU As String
    Property NOKOFU() As String
        Get
            NOKOFU = lcl_NOKOFU
        End Get
        Set(ByVal value As String)
            lcl_NOKOFU = value
        End Set
    End Property

    Dim lcl_PWFU As String
    Property PWFU() As String
        Get
            PWFU = lcl_PWFU
        End Get
        Set(ByVal value As String)
            lcl_PWFU = value
        End Set
    End Property

    Dim lcl_PRED As String
    Property PRED() As String
        Get
            PRED = lcl_PRED
        End Get
        Set(ByVal value As String)
            lcl_PRED = value
        End Set
    End Property

    Dim lcl_SUCURSAL As String
    Property SUCURSAL() As String
        Get
            SUCURSAL = lcl_SUCURSAL
        End Get
        Set(ByVal value As String)
            lcl_SUCURSAL = value
        End Set
    End Property

    Dim lcl_NSUCURSAL As String
    Property NSUCURSAL() As String
        Get
            NSUCURSAL = lcl_NSUCURSAL
        End Get
        Set(ByVal value As String)
            lcl_NSUCURSAL = value
        End Set
    End Property

    Dim lcl_BODEGA As String
    Property BODEGA() As String
        Get
            BODEGA = lcl_BODEGA
        End Get
        Set(ByVal value As String)
            lcl_BODEGA = value
        End Set
    End Property

    Dim lcl_KOOP As String
    Property KOOP() As String
        Get
            KOOP = lcl_KOOP
        End Get
        Set(ByVal value As String)
            lcl_KOOP = value
        End Set
    End Property

    Dim lcl_MODALIDAD As String
    Property MODALIDAD() As String
        Get
            MODALIDAD = lcl_MODALIDAD
        End Get
        Set(ByVal value As String)
            lcl_MODALIDAD = value
        End Set
    End Property

    ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' Parses the string as OLE DB only to pull out Provider and DataSource. The same unchanged
    ''' text then goes to the SqlConnection.
    ''' </summary>
    Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal Cadena As String)
            lcl_ConnectionString = Cadena
            Dim backupCnx As New OleDbConnectionStringBuilder(Cadena)
            lcl_ProveedorDeDatos = backupCnx.Provider
            lcl_DireccionDatos = backupCnx.DataSource
            oCon.ConnectionString = Cadena
        End Set
    End Property

    ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property

    Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal Ubicacion As String)
            lcl_DireccionDatos = Ubicacion
            ' Rebuilds the string from the new DataSource alone, so any other keys
            ' set through ConnectionString are dropped.
            Dim backupCnx As New OleDbConnectionStringBuilder
            backupCnx.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = backupCnx.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' A suffix that the next EjecutaQry or RecargaDatosTabla appends to the connection string
    ''' exactly as written, with no separator added, and then clears, so it applies only once.
    ''' </summary>
    Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(ByVal ValorConexion As String)
            lcl_ParametrosConexion = ValorConexion
        End Set
    End Property

    ''' <summary>
    ''' Escapes quotes by doubling them. For example, AB'C becomes KOFU = 'AB''C'. Only the first
    ''' match is loaded, and lcl_Indice is not moved, so a later MoveNext continues from the old
    ''' position. It returns the number of matches, 0 when none.
    ''' </summary>
    Function Buscar(ByVal sValorClave As String) As Integer
        Dim rResult() As DataRow
        Dim rCantidadRegistros As Integer

        rResult = Datos.Select("KOFU = '" & Replace(sValorClave, "'", "''") & "'")
        rCantidadRegistros = rResult.Count
        If rCantidadRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(rResult(0)))
        Buscar = rCantidadRegistros
    End Function

    Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim rResult() As DataRow
        Dim rCantidadRegistros As Integer


        ' The column name goes inside square brackets so that names with spaces or reserved words
        ' still parse in the DataTable expression. The value is quoted and escaped as in the
        ' single-key overload.
        rResult = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        rCantidadRegistros = rResult.Count
        If rCantidadRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(rResult(0)))
        Buscar = rCantidadRegistros
    End Function

    ''' <summary>
    ''' Integer and Long values are concatenated without quotes, so the column must be numeric for
    ''' the comparison to match.
    ''' </summary>
    Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim rResult() As DataRow
        Dim rCantidadRegistros As Integer


        rResult = Datos.Select("[" & sCampo & "] = " & iValorClave)
        rCantidadRegistros = rResult.Count
        If rCantidadRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(rResult(0)))
        Buscar = rCantidadRegistros
    End Function

    Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim rResult() As DataRow
        Dim rCantidadRegistros As Integer


        rResult = Datos.Select("[" & sCampo & "] = " & lValorClave)
        rCantidadRegistros = rResult.Count
        If rCantidadRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(rResult(0)))
        Buscar = rCantidadRegistros
    End Function

    Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim rResult() As DataRow
        Dim rCantidadRegistros As Integer


        ' VB's & formats a Double with the current culture. Under a comma culture, 2.5 would
        ' become "2,5", which a DataTable expression cannot read as one number, so CorrigeDecimal
        ' turns it into "2.5".
        rResult = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        rCantidadRegistros = rResult.Count
        If rCantidadRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(rResult(0)))
        Buscar = rCantidadRegistros
    End Function

    ''' <summary>
    ''' Takes the first column of the last cached row plus one. For example, a last value of 7 gives
    ''' 8, and an empty table gives 0.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim rNuevoIndex As Integer = 0
        If Datos.Rows.Count = 0 Then
            rNuevoIndex = 0
        Else
            'CODIGO PARA CARGAR Indice ANTERIOR AL GRABAR
            rNuevoIndex = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
        NuevoIndice = rNuevoIndex
    End Function

    ''' <summary>
    ''' Returns the number of rows the UPDATE affected, or 0 when the command fails, after showing
    ''' the error. If oCon.Open throws, the exception is not caught. The adapter only carries the
    ''' command and never runs Update.
    ''' </summary>
    Function Guardar() As Integer
        oCon.Open()
        Dim rResult As Integer
        Dim oCmd As New SqlDataAdapter("", oCon)
        Dim dr() As DataRow
        'clsPropiedades
        oCmd.UpdateCommand = New SqlCommand("UPDATE QUERY SET QUERY.KOFU = @KOFU, QUERY.NOKOFU = @NOKOFU, QUERY.PWFU = @PWFU, QUERY.PRED = @PRED, QUERY.SUCURSAL = @SUCURSAL, QUERY.NSUCURSAL = @NSUCURSAL, QUERY.BODEGA = @BODEGA, QUERY.KOOP = @KOOP, QUERY.MODALIDAD = @MODALIDAD WHERE QUERY.KOFU = @KOFU", oCon)
        ' KOFU appears in both the SET list and the WHERE clause, so the key itself cannot be
        ' changed here. The update always targets the rows whose KOFU equals the current field
        ' value. If(x, "") sends "" in place of Nothing.
        With oCmd.UpdateCommand.Parameters
            .AddWithValue("@KOFU", If(lcl_KOFU, ""))
            .AddWithValue("@NOKOFU", If(lcl_NOKOFU, ""))
            .AddWithValue("@PWFU", If(lcl_PWFU, ""))
            .AddWithValue("@PRED", If(lcl_PRED, ""))
            .AddWithValue("@SUCURSAL", If(lcl_SUCURSAL, ""))
            .AddWithValue("@NSUCURSAL", If(lcl_NSUCURSAL, ""))
            .AddWithValue("@BODEGA", If(lcl_BODEGA, ""))
            .AddWithValue("@KOOP", If(lcl_KOOP, ""))
            .AddWithValue("@MODALIDAD", If(lcl_MODALIDAD, ""))
        End With
        Try
            rResult = oCmd.UpdateCommand.ExecuteNonQuery
        Catch Excepcion As Exception
            MsgBox(Excepcion.Message)
            rResult = 0
        End Try
        oCmd.Dispose()
        oCon.Close()
        ' This early return skips patching the cache when nothing was updated or the command
        ' failed.
        If rResult = 0 Then Return rResult
        ' The cached row is rewritten only when the update hit rows. AcceptChanges
        ' leaves it Unchanged. If no cached row has this KOFU, Datos is left as it is.
        dr = Datos.Select("KOFU = '" & Replace(lcl_KOFU, "'", "''") & "'")
        If dr.Length = 0 Then Return rResult
        With dr(0)
            .BeginEdit()
            'clsPropiedades
            .Item("KOFU") = lcl_KOFU
            .Item("NOKOFU") = lcl_NOKOFU
            .Item("PWFU") = lcl_PWFU
            .Item("PRED") = lcl_PRED
            .Item("SUCURSAL") = lcl_SUCURSAL
            .Item("NSUCURSAL") = lcl_NSUCURSAL
            .Item("BODEGA") = lcl_BODEGA
            .Item("KOOP") = lcl_KOOP
            .Item("MODALIDAD") = lcl_MODALIDAD
            .EndEdit()
            .AcceptChanges()
        End With
        Guardar = rResult
    End Function

    ''' <summary>
    ''' Deletes by the current KOFU field and returns the affected count, or 0 on error. The loaded
    ''' fields are not cleared afterwards, and lcl_Indice is not adjusted after the cached row is
    ''' removed.
    ''' </summary>
    Function Eliminar() As Integer
        oCon.Open()
        Dim rResult As Integer
        Dim oCmd As New SqlDataAdapter("", oCon)

        oCmd.DeleteCommand = New SqlCommand("DELETE FROM QUERY WHERE KOFU = @KOFU", oCon)
        oCmd.DeleteCommand.Parameters.AddWithValue("@KOFU", If(lcl_KOFU, ""))
        Try
            rResult = oCmd.DeleteCommand.ExecuteNonQuery
        Catch Excepcion As Exception
            MsgBox(Excepcion.Message)
            rResult = 0
        End Try


        ' The cached row is removed only when the delete hit rows and the key is present in
        ' Datos.
        oCmd.Dispose()
        oCon.Close()
        Dim dr() As DataRow = Datos.Select("KOFU = '" & Replace(lcl_KOFU, "'", "''") & "'")
        If rResult > 0 AndAlso dr.Length > 0 Then Datos.Rows.Remove(dr(0))
        Eliminar = rResult
    End Function

    ''' <summary>
    ''' Runs the given text on oCon and returns Fill's row count for a select, or ExecuteNonQuery's
    ''' count for the other verbs. Errors are shown and give 0.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim objCmd As SqlDataAdapter
        Dim rResult As Integer = 0

        ' The pending ParametrosConexion suffix is merged into the connection string before
        ' opening, because a connection string cannot change while the connection is open.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()
        objCmd = New SqlDataAdapter("", oCon)

        For Each objParameter As SqlParameter In lcl_Parametros
            objCmd.SelectCommand.Parameters.Add(objParameter)
        Next

        ' Dispatch uses the first six characters, lower-cased. Text with leading spaces, or any
        ' other verb, matches no case and returns 0 after the connection is opened and closed.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                objCmd.SelectCommand.CommandText = StringQry
                ' The existing rows are removed before Fill, so Datos holds only this result.
                ' Columns from an earlier query remain in the table's schema.
                Datos.Rows.Clear()
                Try
                    rResult = objCmd.Fill(Datos)
                Catch Excepcion As Exception
                    MsgBox(Excepcion.Message)
                End Try
            Case "insert"
                objCmd.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    rResult = objCmd.InsertCommand.ExecuteNonQuery()
                Catch Excepcion As Exception
                    MsgBox(Excepcion.Message)
                End Try
            Case "update"
                objCmd.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    rResult = objCmd.UpdateCommand.ExecuteNonQuery
                Catch Excepcion As Exception
                    MsgBox(Excepcion.Message)
                End Try
            Case "delete"
                objCmd.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    rResult = objCmd.DeleteCommand.ExecuteNonQuery
                Catch Excepcion As Exception
                    MsgBox(Excepcion.Message)
                End Try
        End Select

        ' Detaches the shared SqlParameter objects so the next call can add them again. A
        ' SqlParameter can belong to only one parameter collection at a time.
        objCmd.SelectCommand.Parameters.Clear()
        objCmd.Dispose()
        oCon.Close()
        EjecutaQry = rResult
    End Function


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills Datos but loads no row into the fields. Callers must call MoveFirst or set Indice
    ''' before reading the properties.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Joins TABFU to MAEUS on KOUS = KOFU, keeping only users whose KOOP starts with 'MO-' and
        ' whose PWFU is empty. F.MODALIDAD is returned as PRED. MODALIDAD is taken from KOOP
        ' starting at character 4, after the three-character prefix. For example, MO-ABCDE gives
        ' ABCDE. SUCURSAL and BODEGA come from CONFIEST for that value, and NSUCURSAL comes from
        ' TABSU.
        Dim ocmd As New SqlDataAdapter("SELECT F.KOFU,F.NOKOFU,F.PWFU,F.MODALIDAD PRED,(SELECT ESUCURSAL FROM CONFIEST WHERE MODALIDAD = SUBSTRING(U.KOOP,4,5)) AS SUCURSAL,(SELECT NOKOSU FROM TABSU WHERE KOSU=(SELECT ESUCURSAL FROM CONFIEST WHERE MODALIDAD = SUBSTRING(U.KOOP,4,5))) AS NSUCURSAL,(SELECT EBODEGA FROM CONFIEST WHERE MODALIDAD = SUBSTRING(U.KOOP,4,5)) AS BODEGA,U.KOOP, SUBSTRING(U.KOOP,4,5) AS MODALIDAD FROM TABFU AS F,MAEUS AS U WHERE U.KOOP LIKE 'MO-%' AND U.KOUS=F.KOFU AND PWFU=''", oCon)
        Datos.Clear()
        ' Fill opens the closed connection itself and returns the number of rows added, which
        ' becomes the stored count.
        lcl_CantidadRegistros = ocmd.Fill(Datos)
        ocmd.Dispose()
        oCon.Close()
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    ''' <summary>
    ''' Re-syncs the stored count with Datos after something other than RecargaDatosTabla has
    ''' changed the table.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    ''' <summary>
    ''' Replaces the culture's decimal separator with "." so the number fits DataTable expression
    ''' syntax. For example, under a comma culture, "3,5" becomes "3.5". With a culture that already
    ''' uses ".", the text is returned unchanged.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim rResult As String = ""
        Dim rSeparadorDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If rSeparadorDecimal <> "." Then
            rResult = Replace(vOriginal, rSeparadorDecimal, ".")
        Else
            rResult = vOriginal
        End If
        Return rResult
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim rResult As String = ""
        Dim rSeparadorDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If rSeparadorDecimal <> "." Then
            rResult = vOriginal
            rResult = Replace(rResult, rSeparadorDecimal, ".")
        Else
            rResult = vOriginal
        End If
        Return rResult
    End Function
    ''' <summary>
    ''' Converts the number to text with the current culture first, then swaps the separator. The
    ''' Single overload works the same way.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim rResult As String = ""
        Dim rSeparadorDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If rSeparadorDecimal <> "." Then
            rResult = vOriginal
            rResult = Replace(rResult, rSeparadorDecimal, ".")
        Else
            rResult = vOriginal
        End If
        Return rResult
    End Function


End Class
