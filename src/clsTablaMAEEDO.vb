''' <summary>
''' Reads MAEEDO rows into the public Datos table and exposes one of them through five typed fields.
''' EjecutaQry fills Datos. Then either MoveFirst loads row 0, or Buscar loads the first row whose
''' given column equals a given text; both go through CargaDatos. Each database call opens and
''' closes the shared oCon.
''' </summary>
Public Class clsTablaMAEEDO
    Private lcl_ConnectionString As String = sConexion
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    Private lcl_Indice As Integer = -1
    Private lcl_IDMAEEDO As Integer
    Private lcl_ENDOFI As String = ""
    Private lcl_SUDO As String = ""
    Private lcl_VABRDO As Double
    Private lcl_FEEMDO As Date
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Counts the rows currently in Datos.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property
    ''' <summary>
    ''' The five fields are blanked first, so an index outside Datos leaves them blank.
    ''' </summary>
    Private Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("IDMAEEDO") Then lcl_IDMAEEDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("IDMAEEDO")), 0, Datos.Rows.Item(vIndice).Item("IDMAEEDO"))
        If Datos.Columns.Contains("ENDOFI") Then lcl_ENDOFI = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("ENDOFI")), "", Datos.Rows.Item(vIndice).Item("ENDOFI"))
        If Datos.Columns.Contains("SUDO") Then lcl_SUDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("SUDO")), "", Datos.Rows.Item(vIndice).Item("SUDO"))
        If Datos.Columns.Contains("VABRDO") Then lcl_VABRDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("VABRDO")), 0, Datos.Rows.Item(vIndice).Item("VABRDO"))
        If Datos.Columns.Contains("FEEMDO") Then lcl_FEEMDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("FEEMDO")), Nothing, Datos.Rows.Item(vIndice).Item("FEEMDO"))
    End Sub
    ''' <summary>
    ''' With no rows it returns and leaves the fields and the index unchanged.
    ''' </summary>
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            Exit Sub
        End If
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    Private Sub LimpiaDatos()
        lcl_IDMAEEDO = 0
        lcl_ENDOFI = ""
        lcl_SUDO = ""
        lcl_VABRDO = 0
        lcl_FEEMDO = Nothing
    End Sub
    Public Property IDMAEEDO() As Integer
        Get
            Return lcl_IDMAEEDO
        End Get
        Set(ByVal Value As Integer)
            lcl_IDMAEEDO = Value
        End Set
    End Property
    Public Property ENDOFI() As String
        Get
            Return lcl_ENDOFI
        End Get
        Set(ByVal Value As String)
            lcl_ENDOFI = Value
        End Set
    End Property
    Public Property SUDO() As String
        Get
            Return lcl_SUDO
        End Get
        Set(ByVal Value As String)
            lcl_SUDO = Value
        End Set
    End Property
    Public Property VABRDO() As Double
        Get
            Return lcl_VABRDO
        End Get
        Set(ByVal Value As Double)
            lcl_VABRDO = Value
        End Set
    End Property
    Public Property FEEMDO() As Date
        Get
            Return lcl_FEEMDO
        End Get
        Set(ByVal Value As Date)
            lcl_FEEMDO = Value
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
    ''' <summary>
    ''' Filters Datos in memory with no database call. The column name goes inside brackets, and the
    ''' value is quoted with its single quotes doubled, so ab'c becomes 'ab''c'. With the
    ''' DataTable's default CaseSensitive of False, "abc" matches "ABC". Returns the number of
    ''' matches; with 0 the fields keep their current values.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim returnValue As Integer
        ' Only the first match is loaded; the cursor stays where it was.
        Dim Rows() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        returnValue = Rows.Count
        ' IndexOf turns the matched DataRow back into the position CargaDatos expects.
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    ''' <summary>
    ''' The lowercased first six characters choose between a SELECT fill and a write. Text starting
    ''' any other way runs nothing and returns 0.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
                ' Rows are cleared before the fill. The fields still hold the old row until
                ' MoveFirst or Buscar loads a new one.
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
End Class
