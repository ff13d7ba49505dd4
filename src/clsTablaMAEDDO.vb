''' <summary>
''' Loads the MAEDDO rows that share one TIDO and NUDO pair, or the result of any text query, into
''' the public Datos table and walks them one row at a time through typed fields. RecargaDatosTabla
''' or EjecutaQry fills Datos. MoveFirst then loads row 0 through CargaDatos, and MoveNext advances
''' until EOF turns True, while the properties read the current row. EjecutaQry also binds the
''' SqlParameter objects held in Parametros. Each database call closes the shared oCon before
''' returning.
''' </summary>
Public Class clsTablaMAEDDO
    Private lcl_ConnectionString As String = sConexion
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Holds -1 before any load. RecargaDatosTabla sets it without loading the row, so MoveFirst is
    ''' still needed before reading the fields.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Stays False until a move runs past the last row or finds no rows. EjecutaQry and
    ''' RecargaDatosTabla do not reset it.
    ''' </summary>
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' Expected to hold SqlParameter objects. Any other item makes the For Each in EjecutaQry throw
    ''' a cast error.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_NUDO As String = ""
    Private lcl_TIDO As String = ""
    Private lcl_KOPRCT As String = ""
    Private lcl_NOKOPR As String = ""
    Private lcl_SULIDO As String = ""
    Private lcl_FEEMLI As Date
    Private lcl_CAPRCO1 As Double
    Private lcl_CAPRCO2 As Double
    Private lcl_VANELI As Double
    Private lcl_VABRLI As Double
    Private lcl_KOFULIDO As String = ""
    Private lcl_ALTERNAT As String = ""
    Private lcl_UD01PR As String = ""
    Private lcl_UD02PR As String = ""
    ''' <summary>
    ''' When True, RecargaDatosTabla runs the grouped query instead of the full one.
    ''' </summary>
    Private lcl_ForzarResume As Boolean = False
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Counts the rows in Datos, not the rows a write affected.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property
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
    ''' <summary>
    ''' The fields are blanked before reading. After the grouped query only KOPRCT, NOKOPR, SULIDO
    ''' and CAPRCO1 get values; columns left over from an older query read as NULL and stay blank.
    ''' </summary>
    Private Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NUDO")), "", Datos.Rows.Item(vIndice).Item("NUDO"))
        If Datos.Columns.Contains("TIDO") Then lcl_TIDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("TIDO")), "", Datos.Rows.Item(vIndice).Item("TIDO"))
        If Datos.Columns.Contains("KOPRCT") Then lcl_KOPRCT = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOPRCT")), "", Datos.Rows.Item(vIndice).Item("KOPRCT"))
        If Datos.Columns.Contains("NOKOPR") Then lcl_NOKOPR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NOKOPR")), "", Datos.Rows.Item(vIndice).Item("NOKOPR"))
        If Datos.Columns.Contains("SULIDO") Then lcl_SULIDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("SULIDO")), "", Datos.Rows.Item(vIndice).Item("SULIDO"))
        If Datos.Columns.Contains("FEEMLI") Then lcl_FEEMLI = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("FEEMLI")), Nothing, Datos.Rows.Item(vIndice).Item("FEEMLI"))
        If Datos.Columns.Contains("CAPRCO1") Then lcl_CAPRCO1 = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("CAPRCO1")), 0, Datos.Rows.Item(vIndice).Item("CAPRCO1"))
        If Datos.Columns.Contains("CAPRCO2") Then lcl_CAPRCO2 = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("CAPRCO2")), 0, Datos.Rows.Item(vIndice).Item("CAPRCO2"))
        If Datos.Columns.Contains("VANELI") Then lcl_VANELI = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("VANELI")), 0, Datos.Rows.Item(vIndice).Item("VANELI"))
        If Datos.Columns.Contains("VABRLI") Then lcl_VABRLI = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("VABRLI")), 0, Datos.Rows.Item(vIndice).Item("VABRLI"))
        If Datos.Columns.Contains("KOFULIDO") Then lcl_KOFULIDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOFULIDO")), "", Datos.Rows.Item(vIndice).Item("KOFULIDO"))
        If Datos.Columns.Contains("ALTERNAT") Then lcl_ALTERNAT = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("ALTERNAT")), "", Datos.Rows.Item(vIndice).Item("ALTERNAT"))
        If Datos.Columns.Contains("UD01PR") Then lcl_UD01PR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("UD01PR")), "", Datos.Rows.Item(vIndice).Item("UD01PR"))
        If Datos.Columns.Contains("UD02PR") Then lcl_UD02PR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("UD02PR")), "", Datos.Rows.Item(vIndice).Item("UD02PR"))
    End Sub
    ''' <summary>
    ''' Stops at the last row: with 3 rows and index 2, 2 &gt;= 2 sets EOF and the fields keep row
    ''' 2. With an empty table, -1 &gt;= -1 sets EOF at once. Right after RecargaDatosTabla the
    ''' index is already 0, so calling this before MoveFirst moves to row 1 and row 0 is never
    ''' loaded.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' An empty table sets EOF here, so a MoveFirst, While Not EOF, MoveNext loop ends without
    ''' reading anything.
    ''' </summary>
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    Private Sub LimpiaDatos()
        lcl_NUDO = ""
        lcl_TIDO = ""
        lcl_KOPRCT = ""
        lcl_NOKOPR = ""
        lcl_SULIDO = ""
        lcl_FEEMLI = Nothing
        lcl_CAPRCO1 = 0
        lcl_CAPRCO2 = 0
        lcl_VANELI = 0
        lcl_VABRLI = 0
        lcl_KOFULIDO = ""
        lcl_ALTERNAT = ""
        lcl_UD01PR = ""
        lcl_UD02PR = ""
    End Sub
    Public Property NUDO() As String
        Get
            Return lcl_NUDO
        End Get
        Set(ByVal Value As String)
            lcl_NUDO = Value
        End Set
    End Property
    Public Property TIDO() As String
        Get
            Return lcl_TIDO
        End Get
        Set(ByVal Value As String)
            lcl_TIDO = Value
        End Set
    End Property
    Public Property KOPRCT() As String
        Get
            Return lcl_KOPRCT
        End Get
        Set(ByVal Value As String)
            lcl_KOPRCT = Value
        End Set
    End Property
    Public Property NOKOPR() As String
        Get
            Return lcl_NOKOPR
        End Get
        Set(ByVal Value As String)
            lcl_NOKOPR = Value
        End Set
    End Property
    Public Property SULIDO() As String
        Get
            Return lcl_SULIDO
        End Get
        Set(ByVal Value As String)
            lcl_SULIDO = Value
        End Set
    End Property
    Public Property FEEMLI() As Date
        Get
            Return lcl_FEEMLI
        End Get
        Set(ByVal Value As Date)
            lcl_FEEMLI = Value
        End Set
    End Property
    Public Property CAPRCO1() As Double
        Get
            Return lcl_CAPRCO1
        End Get
        Set(ByVal Value As Double)
            lcl_CAPRCO1 = Value
        End Set
    End Property
    Public Property CAPRCO2() As Double
        Get
            Return lcl_CAPRCO2
        End Get
        Set(ByVal Value As Double)
            lcl_CAPRCO2 = Value
        End Set
    End Property
    Public Property VANELI() As Double
        Get
            Return lcl_VANELI
        End Get
        Set(ByVal Value As Double)
            lcl_VANELI = Value
        End Set
    End Property
    Public Property VABRLI() As Double
        Get
            Return lcl_VABRLI
        End Get
        Set(ByVal Value As Double)
            lcl_VABRLI = Value
        End Set
    End Property
    Public Property KOFULIDO() As String
        Get
            Return lcl_KOFULIDO
        End Get
        Set(ByVal Value As String)
            lcl_KOFULIDO = Value
        End Set
    End Property
    Public Property ALTERNAT() As String
        Get
            Return lcl_ALTERNAT
        End Get
        Set(ByVal Value As String)
            lcl_ALTERNAT = Value
        End Set
    End Property
    Public Property UD01PR() As String
        Get
            Return lcl_UD01PR
        End Get
        Set(ByVal Value As String)
            lcl_UD01PR = Value
        End Set
    End Property
    Public Property UD02PR() As String
        Get
            Return lcl_UD02PR
        End Get
        Set(ByVal Value As String)
            lcl_UD02PR = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            Me.oCon.ConnectionString = value
        End Set
    End Property
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' The parameters reach only the SELECT command.
        For Each aPar As SqlClient.SqlParameter In lcl_Parametros
            oDA.SelectCommand.Parameters.Add(aPar)
        Next
        ' Text whose lowercased first six characters are none of the four verbs goes to Case Else
        ' and is filled like a SELECT.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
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
            Case Else
                ' DECLARE batches: their final SELECT fills Datos.
                oDA.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    rowsAffected = oDA.Fill(Datos)
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' A SqlParameter can belong to only one command's collection at a time. Clearing detaches
        ' them so the same Parametros can be passed to a later call.
        oDA.SelectCommand.Parameters.Clear()
        oDA.Dispose()
        oCon.Close()
        Return rowsAffected
    End Function
    ''' <summary>
    ''' Keeps sConexion unless it is empty, in which case it uses the text built from the
    ''' still-initial provider and data source fields. Either way the result goes to oCon.
    ''' </summary>
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    Public Property ForzarResume() As Boolean
        Get
            Return lcl_ForzarResume
        End Get
        Set(ByVal value As Boolean)
            lcl_ForzarResume = value
        End Set
    End Property
    ''' <summary>
    ''' Reloads Datos with the rows matching sTipo and sNumero, which are bound as parameters so the
    ''' values need no quoting. Fill opens the closed oCon itself and closes it again. Errors are
    ''' not caught here and reach the caller.
    ''' </summary>
    Public Sub RecargaDatosTabla(ByVal sTipo As String, ByVal sNumero As String)
        Dim sQry As String
        ' With ForzarResume each product of the document comes once, with its quantity summed.
        If lcl_ForzarResume Then
            ' Example: two lines with the same KOPRCT, NOKOPR and SULIDO and CAPRCO1 values of 2
            ' and 3 come back as one row with CAPRCO1 5.
            sQry = "SELECT KOPRCT, NOKOPR, SULIDO, SUM(CAPRCO1) AS CAPRCO1 FROM MAEDDO WITH ( NOLOCK ) " & _
                   "WHERE TIDO = @TIDO AND NUDO = @NUDO GROUP BY KOPRCT, NOKOPR, SULIDO ORDER BY KOPRCT"
        Else
            sQry = "SELECT * FROM MAEDDO WITH ( NOLOCK ) WHERE TIDO = @TIDO AND NUDO = @NUDO ORDER BY NULIDO"
        End If
        Dim oDA As New SqlClient.SqlDataAdapter(sQry, oCon)
        oDA.SelectCommand.Parameters.AddWithValue("@TIDO", sTipo)
        oDA.SelectCommand.Parameters.AddWithValue("@NUDO", sNumero)
        ' Clear drops the rows but keeps the columns. Switching between the grouped and the full
        ' query therefore leaves the other query's columns in Datos with NULL values.
        Datos.Clear()
        oDA.Fill(Datos)
        oDA.Dispose()
        oCon.Close()
        ' With no rows the index of -1 makes a following MoveNext report EOF at once.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
End Class
