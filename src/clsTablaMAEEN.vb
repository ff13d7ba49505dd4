''' <summary>
''' Treats a DataTable, Datos, as a forward-only cursor over rows fetched from SQL Server, copying
''' the KOEN and NOKOEN columns of the current row into properties. EjecutaQry opens oCon, runs a
''' statement chosen by its first six letters, fills Datos when that statement is a SELECT, and
''' closes the connection again. The caller then positions with MoveFirst, advances with MoveNext
''' and stops when EOF is True. CargaDatos is the one path that copies a row into the fields; the
''' move methods use it, and so does Buscar, which loads the first row matching a value. Parameters
''' placed in Parametros are attached to each EjecutaQry call.
''' </summary>
Public Class clsTablaMAEEN
    Private lcl_ConnectionString As String = sConexion
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means before the first row, so the first MoveNext after a query loads row 0. A new SELECT
    ''' does not reset it, so MoveFirst is needed after each later EjecutaQry.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_EOF As Boolean
    Private lcl_Parametros As New Collection
    Private lcl_KOEN As String = ""
    Private lcl_NOKOEN As String = ""
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
    Private Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' An index outside 0..Count-1 returns with the fields just cleared by LimpiaDatos instead
        ' of raising. Each value arrives from IIf as Object and is converted to String on
        ' assignment.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("KOEN") Then lcl_KOEN = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOEN")), "", Datos.Rows.Item(vIndice).Item("KOEN"))
        If Datos.Columns.Contains("NOKOEN") Then lcl_NOKOEN = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NOKOEN")), "", Datos.Rows.Item(vIndice).Item("NOKOEN"))
    End Sub
    Public Sub MoveNext()
        ' At the last row EOF turns True while the index and fields stay put, so the properties
        ' still show that row. With 3 rows and the index at 2, 2 >= 3 - 1 ends here.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        ' An empty table sets EOF without calling CargaDatos, so the fields keep whatever they
        ' held before.
        If Datos.Rows.Count = 0 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    Private Sub LimpiaDatos()
        lcl_KOEN = ""
        lcl_NOKOEN = ""
    End Sub
    ''' <summary>
    ''' The setters change only the field; neither Datos nor the database is written, and the next
    ''' CargaDatos overwrites the value.
    ''' </summary>
    Public Property KOEN() As String
        Get
            Return lcl_KOEN
        End Get
        Set(ByVal Value As String)
            lcl_KOEN = Value
        End Set
    End Property
    Public Property NOKOEN() As String
        Get
            Return lcl_NOKOEN
        End Get
        Set(ByVal Value As String)
            lcl_NOKOEN = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' The string is parsed as key/value pairs to pick out Provider and DataSource, while
            ' only oCon, a SqlConnection, is given the string itself. lcl_ConnectionString is
            ' assigned first, so if the builder rejects the string the getter already returns it
            ' while oCon keeps its old one.
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            Me.oCon.ConnectionString = value
        End Set
    End Property
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim returnValue As Integer
        ' Only the first match is loaded; the cursor stays where it was.
        Dim Rows() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        ' With no match, 0 comes back and the fields are left as they were. A value a'b is put in
        ' the filter as 'a''b', so its quote stays inside the literal.
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        ' Open sits outside every Try, so a connection failure reaches the caller; a failing
        ' statement only shows a message box and leaves the result at 0.
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' The parameters reach only the SELECT command.
        For Each aPar As SqlClient.SqlParameter In lcl_Parametros
            oDA.SelectCommand.Parameters.Add(aPar)
        Next
        ' Only the lowercased first six characters pick the branch: " select" with a leading space
        ' matches no case, nothing runs and 0 is returned.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
                ' Only the rows are cleared; columns from earlier queries stay and Fill adds any
                ' new ones, so CargaDatos can see an old column whose value in the new rows is
                ' NULL. Fill returns the number of rows added.
                Datos.Rows.Clear()
                Try
                    rowsAffected = oDA.Fill(Datos)
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                oDA.InsertCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    rowsAffected = oDA.InsertCommand.ExecuteNonQuery()
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                oDA.UpdateCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    rowsAffected = oDA.UpdateCommand.ExecuteNonQuery()
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                oDA.DeleteCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    rowsAffected = oDA.DeleteCommand.ExecuteNonQuery()
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' A SqlParameter can belong to only one parameter collection at a time, so detaching them
        ' here lets the same Parametros objects be added again on the next call.
        oDA.SelectCommand.Parameters.Clear()
        oDA.Dispose()
        oCon.Close()
        Return rowsAffected
    End Function
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        ' The builder receives the provider and data-source fields, which still hold their initial
        ' values during construction; its string is used only when sConexion gave an empty one.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
End Class
