''' <summary>
''' Keeps an in-memory copy of the TABRU table in Datos and exposes one current row through the KORU
''' and NOKORU properties. A cursor index is moved by the Move methods, by Indice and by Buscar, and
''' each of these goes through CargaDatos, which clears both field values and then copies them from
''' the chosen row. Agregar, Guardar and Eliminar write the current field values to the database
''' through oCon. When a row was affected, they mirror the change into Datos so the table need not
''' be reloaded. RecargaDatosTabla or EjecutaQry must fill Datos before navigation or searches find
''' anything.
''' </summary>
Public Class clsTablaTABRU 'Tablas de Cod. de Unidades de Medidas

    Private lcl_ConnectionString As String = ""

    Private lcl_Tabla As String = "TABRU"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means there is no current row; RecargaDatosTabla sets it to 0 or -1 depending on whether
    ''' rows came back.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Row count from the last fill. Unlike Count, it does not follow rows later added to or
    ''' removed from Datos until CuentaRegistros runs.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' SqlParameter objects attached to every statement EjecutaQry runs; they are detached again
    ''' after each run.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "KORU"


    Private lcl_KORU As String
    Private lcl_NOKORU As String

    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar and by the local-append path of Agregar.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False


    Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(vValor As Collection)
            lcl_Parametros = vValor
        End Set
    End Property

    Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    ''' <summary>
    ''' Empties the field values so the caller can fill in a new record; the cursor index is kept so
    ''' Cancelar can return to it.
    ''' </summary>
    Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' Drops pending edits by reloading the fields from the row at the current index.
    ''' </summary>
    Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count()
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

    Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(vValor As Integer)
            ' Values above the last fill count are ignored. An index equal to it is stored, but
            ' with 3 rows CargaDatos(3) finds no row and leaves the fields empty.
            If vValor > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = vValor
            CargaDatos(vValor)
        End Set
    End Property




    Sub CargaDatos(vIndice As Integer)
        ' Clearing first means an empty table or an index past the end leaves KORU and NOKORU
        ' empty rather than holding the previous row.
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Then Exit Sub

        ' Columns are checked by name because EjecutaQry can refill Datos with any query's result;
        ' DBNull values become empty strings.
        If Datos.Columns.Contains("KORU") Then
            lcl_KORU = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KORU")), "", Datos.Rows.Item(vIndice).Item("KORU"))
        End If
        If Datos.Columns.Contains("NOKORU") Then
            lcl_NOKORU = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NOKORU")), "", Datos.Rows.Item(vIndice).Item("NOKORU"))
        End If
    End Sub

    Sub MoveNext()
        ' At the last row the index stays put and only EOF is raised: with 3 rows and index 2, a
        ' call sets EOF and leaves the index at 2.
        If lcl_Indice >= Datos.Rows.Count() - 1 Then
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
        ' At the first row, or with no current row (-1), only BOF is raised and the index is
        ' unchanged.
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
        ' An empty table raises both flags and leaves the index as it was.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = Datos.Rows.Count() - 1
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
        lcl_KORU = ""
        lcl_NOKORU = ""

    End Sub
 
    Property KORU() As String
        Get
            Return lcl_KORU
        End Get
        Set(vValor As String)
            lcl_KORU = vValor
        End Set
    End Property
    Property NOKORU() As String
        Get
            Return lcl_NOKORU
        End Get
        Set(vValor As String)
            lcl_NOKORU = vValor
        End Set
    End Property
 

    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(vValor As String)
            lcl_ConnectionString = vValor
            ' The string is parsed with the OLE DB builder to pull out Provider and Data Source,
            ' while oCon, a SqlConnection, receives the full string unchanged.
            Dim csb As New System.Data.OleDb.OleDbConnectionStringBuilder(vValor)
            lcl_ProveedorDeDatos = csb.Provider
            lcl_DireccionDatos = csb.DataSource
            oCon.ConnectionString = vValor

        End Set

    End Property
    ReadOnly Property Tabla() As String
        Get
            Return lcl_Tabla
        End Get

    End Property

    Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(vValor As String)
            lcl_ProveedorDeDatos = vValor
            ' Rebuilds the connection string from the stored data source alone, so other settings
            ' from an earlier ConnectionString are dropped, and the provider value is not placed
            ' in the string.
            Dim csb As New System.Data.SqlClient.SqlConnectionStringBuilder
            csb.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = csb.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString

        End Set
    End Property
    Property DireccionDatos() As String

        Get
            Return lcl_DireccionDatos
        End Get
        Set(vValor As String)
            lcl_DireccionDatos = vValor
            ' Likewise replaces the whole connection string with one that holds only the data
            ' source.
            Dim csb As New System.Data.OleDb.OleDbConnectionStringBuilder
            csb.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = csb.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Property ParametrosConexion() As String

        Get
            Return lcl_ParametrosConexion
        End Get
        Set(value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property

    Function Buscar(sValorClave As String) As Integer
        Buscar = 0
        ' Single quotes are doubled for the DataTable filter syntax, so a key O'B becomes KORU =
        ' 'O''B'. The result is the match count, and the first match becomes the loaded row
        ' without Indice moving to it.
        Dim r = Datos.Select("KORU = '" & Replace(sValorClave, "'", "''") & "'")
        Buscar = r.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(r(0)))
        End If
    End Function
    Function Buscar(sValorClave As String, sCampo As String) As Integer
        Buscar = 0
        ' The field name is wrapped in brackets so that names containing spaces are accepted by
        ' the filter.
        Dim r = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Buscar = r.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(r(0)))
        End If
    End Function
    Function Buscar(iValorClave As Integer, sCampo As String) As Integer
        Buscar = 0
        ' Numeric keys go into the filter unquoted.
        Dim r = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Buscar = r.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(r(0)))
        End If
    End Function
    Function Buscar(lValorClave As Long, sCampo As String) As Integer
        Buscar = 0
        Dim r = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Buscar = r.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(r(0)))
        End If
    End Function
    Function Buscar(dValorClave As Double, sCampo As String) As Integer
        Buscar = 0
        ' The filter expression needs a dot as the decimal separator, so the value passes through
        ' CorrigeDecimal first.
        Dim r = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Buscar = r.Count()
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(r(0)))
        End If
    End Function
    Private Function NuevoIndice() As Integer
        NuevoIndice = 0
        If Datos.Rows.Count() = 0 Then
            NuevoIndice = 0
        Else
            ' Takes the first column of the last row plus one: a last value of 7 gives 8, and an
            ' empty table gives 0.
            NuevoIndice = Datos.Rows.Item(Datos.Rows.Count() - 1).Item(0) + 1
        End If

    End Function

    Function Agregar() As Integer

        ' The connection is opened here because ExecuteNonQuery, unlike Fill, does not open it on
        ' its own.
        oCon.Open()
        Dim da As New SqlClient.SqlDataAdapter("", oCon)
        ' The adapter only holds the command. The If(x, "") forms send an empty string in place of
        ' Nothing.
        da.InsertCommand = New SqlClient.SqlCommand("INSERT INTO TABRU (KORU,NOKORU)VALUES(@KORU,@NOKORU)", oCon)
        da.InsertCommand.Parameters.AddWithValue("@KORU", If(lcl_KORU, ""))
        da.InsertCommand.Parameters.AddWithValue("@NOKORU", If(lcl_NOKORU, ""))
        ' An error is shown to the user and counted as 0 rows, which also skips the local update
        ' below.
        Try
            Agregar = da.InsertCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            Agregar = 0
        End Try

        da.Dispose()
        oCon.Close()
        If Agregar = 0 Then Exit Function

        ' An empty local table is reloaded from the database and positioned on its first row.
        ' Otherwise the new row is appended to Datos directly, so the cursor and the other rows
        ' stay put.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        Else
            Dim dr As DataRow = Datos.NewRow
            dr.BeginEdit()
            dr.Item("KORU") = lcl_KORU
            dr.Item("NOKORU") = lcl_NOKORU
            dr.EndEdit()
            Datos.Rows.Add(dr)
            lcl_Nuevo = False
        End If
    End Function

    Function Guardar() As Integer
        oCon.Open()
        Dim da As New SqlClient.SqlDataAdapter("", oCon)

        ' KORU is both set and used to find the row. This changes NOKORU for the record whose key
        ' equals the current KORU, and the key itself stays the same.
        da.UpdateCommand = New SqlClient.SqlCommand("UPDATE TABRU SET TABRU.KORU = @KORU, TABRU.NOKORU = @NOKORU WHERE TABRU.KORU = @KORU", oCon)
        da.UpdateCommand.Parameters.AddWithValue("@KORU", If(lcl_KORU, ""))
        da.UpdateCommand.Parameters.AddWithValue("@NOKORU", If(lcl_NOKORU, ""))
        Try
            Guardar = da.UpdateCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            Guardar = 0
        End Try
        da.Dispose()
        oCon.Close()
        If Guardar = 0 Then Exit Function
        ' After a database update the matching local row gets the same values, and AcceptChanges
        ' marks it unmodified so Datos matches the stored state.
        Dim rs() As DataRow = Datos.Select("KORU = '" & Replace(lcl_KORU, "'", "''") & "'")
        If rs.Length = 0 Then Exit Function
        rs(0).BeginEdit()
        rs(0).Item("KORU") = lcl_KORU
        rs(0).Item("NOKORU") = lcl_NOKORU
        rs(0).EndEdit()
        rs(0).AcceptChanges()
    End Function
    Function Eliminar() As Integer
        oCon.Open()
        Dim da As New SqlClient.SqlDataAdapter("", oCon)
        da.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM TABRU WHERE KORU = @KORU", oCon)
        da.DeleteCommand.Parameters.AddWithValue("@KORU", If(lcl_KORU, ""))
        Try
            Eliminar = da.DeleteCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            Eliminar = 0
        End Try
        ' The local row is removed only when the database reported a deleted row, which keeps
        ' Datos in step with TABRU.
        Dim rs() As DataRow = Datos.Select("KORU = '" & Replace(lcl_KORU, "'", "''") & "'")
        If Eliminar > 0 AndAlso rs.Length > 0 Then Datos.Rows.Remove(rs(0))

        da.Dispose()
        oCon.Close()
    End Function
    Function EjecutaQry(StringQry As String) As Integer
        EjecutaQry = 0
        ' Extra connection settings are appended once and then cleared, so a second call does not
        ' append them again.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()
        Dim da As New SqlClient.SqlDataAdapter("", oCon)
        Dim prmt As SqlClient.SqlParameter

        ' The adapter built with empty text still creates a SelectCommand, and that command
        ' carries the shared parameters for every kind of statement.
        For Each prmt In lcl_Parametros
            da.SelectCommand.Parameters.Add(prmt)
        Next

        ' The statement kind is taken from its first six characters, ignoring case. Anything not
        ' starting with insert, update or delete runs as a query that refills Datos.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                da.SelectCommand.CommandText = StringQry
                ' Rows are cleared before filling so the result replaces the previous data rather
                ' than extending it; the returned row count becomes the result.
                Datos.Rows.Clear()
                Try
                    EjecutaQry = da.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "insert"
                da.InsertCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = da.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "update"
                da.UpdateCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = da.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "delete"
                da.DeleteCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = da.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case Else
                da.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    EjecutaQry = da.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

        End Select

        ' Detaching the parameters lets the same SqlParameter objects be added on the next call,
        ' since a parameter cannot belong to two parameter collections at once.
        da.SelectCommand.Parameters.Clear()
        da.Dispose()
        oCon.Close()

    End Function

    Sub New()
        ' The connection starts with an empty string, so ConnectionString or DireccionDatos must
        ' be set before any database call.
        oCon.ConnectionString = lcl_ConnectionString

    End Sub

    Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' Fill opens and closes the connection itself when it is closed, and the count it returns
        ' is stored as CantidadRegistros.
        Dim da As New SqlClient.SqlDataAdapter("SELECT * FROM TABRU", oCon)
        Datos.Clear()
        lcl_CantidadRegistros = da.Fill(Datos)
        da.Dispose()
        oCon.Close()

        ' Only the index is reset here. The field values are not loaded until a Move method or
        ' Indice runs, as Agregar does with MoveFirst.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub

    Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    Private Function CorrigeDecimal(vOriginal As String) As String
        Dim ss As String = ""
        Dim str As String
        ' DataTable filters need a dot as decimal separator, but converting a number to text
        ' follows the culture; under a comma culture, 2,5 becomes 2.5.
        str = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If str = "." Then
            ss = vOriginal
        Else
            ss = Replace(vOriginal, str, ".")
        End If
        Return ss
    End Function

    Private Function CorrigeDecimal(vOriginal As Single) As String
        Dim ss As String = ""
        Dim str As String
        str = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If str = "." Then
            ss = vOriginal
        Else
            ss = vOriginal
            ss = Replace(ss, str, ".")
        End If
        Return ss
    End Function

    ''' <summary>
    ''' Same conversion for Double, used by the Buscar overload that takes a Double key.
    ''' </summary>
    Private Function CorrigeDecimal(vOriginal As Double) As String
        Dim ss As String = ""
        Dim str As String
        str = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If str = "." Then
            ss = vOriginal
        Else
            ss = vOriginal
            ss = Replace(ss, str, ".")
        End If
        Return ss
    End Function

End Class
