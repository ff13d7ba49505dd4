''' <summary>
''' Holds one KASIEDO row as typed fields and moves data between those fields and SQL Server. Text
''' queries passed to EjecutaQry fill the public Datos table. MoveFirst then copies row 0 into the
''' fields through CargaDatos, and the properties read or change those fields. For a new row,
''' NuevoRegistro blanks the fields, the caller sets the properties, and Agregar inserts them and
''' reads back the generated IDMAEEDO. Each database method opens the shared oCon and closes it
''' before returning, so oCon must be closed when a call starts and must already have its connection
''' string from New or the ConnectionString setter.
''' </summary>
Public Class clsTablaKASIEDO
    ''' <summary>
    ''' Starts from sConexion. New passes it to oCon unless it is empty.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Only the ConnectionString setter fills this field and the next one, from the parsed string.
    ''' New reads both before any setter can run.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Holds -1 until MoveFirst finds rows, then holds 0.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' This field is not in the INSERT column list. It comes from a query result or from the
    ''' identity value Agregar reads back.
    ''' </summary>
    Private lcl_IDMAEEDO As Integer
    Private lcl_EMPRESA As String = ""
    Private lcl_TIDO As String = ""
    Private lcl_NUDO As String = ""
    Private lcl_ENDO As String = ""
    Private lcl_ENDOFI As String = ""
    Private lcl_SUDO As String = ""
    Private lcl_KOFUDO As String = ""
    Private lcl_TIGEDO As String = ""
    ''' <summary>
    ''' Date fields use Nothing, the Date default, as their empty value. This holds at declaration,
    ''' in LimpiaDatos and when a NULL is read.
    ''' </summary>
    Private lcl_FEEMDO As Date
    Private lcl_ESPGDO As String = ""
    Private lcl_MEARDO As String = ""
    Private lcl_MODO As String = ""
    Private lcl_TIMODO As String = ""
    Private lcl_TAMODO As Double
    Private lcl_VABRDO As Double
    Private lcl_VANEDO As Double
    Private lcl_VAIVDO As Double
    Private lcl_FE01VEDO As Date
    Private lcl_FEULVEDO As Date
    Private lcl_NUVEDO As Double
    Private lcl_LIBRO As String = ""
    Private lcl_LAHORA As Date
    Private lcl_FLIQUIFCV As Date
    Private lcl_KOCRYPT As String = ""
    Private lcl_LISACTIVA As String = ""
    ''' <summary>
    ''' Holds the rows of the last SELECT run through EjecutaQry. Rows are cleared before each fill
    ''' but columns stay, so a column from an earlier query remains and reads as NULL in the newer
    ''' rows.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Every database method opens and closes this connection. Its connection string comes from New
    ''' or from the ConnectionString setter.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Blanks every field without touching Datos or the row index. Any property not set afterwards
    ''' goes into Agregar as "", 0 or the default Date.
    ''' </summary>
    Public Sub NuevoRegistro()
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' The fields are blanked first, so an empty table or an out-of-range index leaves them all
    ''' blank instead of holding the previous row. Example: with 3 rows, vIndice 3 meets vIndice
    ''' &gt;= 3 and the method exits with blank fields.
    ''' </summary>
    Private Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("IDMAEEDO") Then lcl_IDMAEEDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("IDMAEEDO")), 0, Datos.Rows.Item(vIndice).Item("IDMAEEDO"))
        If Datos.Columns.Contains("EMPRESA") Then lcl_EMPRESA = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("EMPRESA")), "", Datos.Rows.Item(vIndice).Item("EMPRESA"))
        If Datos.Columns.Contains("TIDO") Then lcl_TIDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("TIDO")), "", Datos.Rows.Item(vIndice).Item("TIDO"))
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NUDO")), "", Datos.Rows.Item(vIndice).Item("NUDO"))
        If Datos.Columns.Contains("ENDO") Then lcl_ENDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("ENDO")), "", Datos.Rows.Item(vIndice).Item("ENDO"))
        If Datos.Columns.Contains("ENDOFI") Then lcl_ENDOFI = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("ENDOFI")), "", Datos.Rows.Item(vIndice).Item("ENDOFI"))
        If Datos.Columns.Contains("SUDO") Then lcl_SUDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("SUDO")), "", Datos.Rows.Item(vIndice).Item("SUDO"))
        If Datos.Columns.Contains("KOFUDO") Then lcl_KOFUDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOFUDO")), "", Datos.Rows.Item(vIndice).Item("KOFUDO"))
        If Datos.Columns.Contains("TIGEDO") Then lcl_TIGEDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("TIGEDO")), "", Datos.Rows.Item(vIndice).Item("TIGEDO"))
        ' IIf returns Object, and the value is converted to the field's type on assignment. A NULL
        ' date becomes Nothing, the same value LimpiaDatos uses.
        If Datos.Columns.Contains("FEEMDO") Then lcl_FEEMDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("FEEMDO")), Nothing, Datos.Rows.Item(vIndice).Item("FEEMDO"))
        If Datos.Columns.Contains("ESPGDO") Then lcl_ESPGDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("ESPGDO")), "", Datos.Rows.Item(vIndice).Item("ESPGDO"))
        If Datos.Columns.Contains("MEARDO") Then lcl_MEARDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("MEARDO")), "", Datos.Rows.Item(vIndice).Item("MEARDO"))
        If Datos.Columns.Contains("MODO") Then lcl_MODO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("MODO")), "", Datos.Rows.Item(vIndice).Item("MODO"))
        If Datos.Columns.Contains("TIMODO") Then lcl_TIMODO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("TIMODO")), "", Datos.Rows.Item(vIndice).Item("TIMODO"))
        If Datos.Columns.Contains("TAMODO") Then lcl_TAMODO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("TAMODO")), 0, Datos.Rows.Item(vIndice).Item("TAMODO"))
        If Datos.Columns.Contains("VABRDO") Then lcl_VABRDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("VABRDO")), 0, Datos.Rows.Item(vIndice).Item("VABRDO"))
        If Datos.Columns.Contains("VANEDO") Then lcl_VANEDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("VANEDO")), 0, Datos.Rows.Item(vIndice).Item("VANEDO"))
        If Datos.Columns.Contains("VAIVDO") Then lcl_VAIVDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("VAIVDO")), 0, Datos.Rows.Item(vIndice).Item("VAIVDO"))
        If Datos.Columns.Contains("FE01VEDO") Then lcl_FE01VEDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("FE01VEDO")), Nothing, Datos.Rows.Item(vIndice).Item("FE01VEDO"))
        If Datos.Columns.Contains("FEULVEDO") Then lcl_FEULVEDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("FEULVEDO")), Nothing, Datos.Rows.Item(vIndice).Item("FEULVEDO"))
        If Datos.Columns.Contains("NUVEDO") Then lcl_NUVEDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NUVEDO")), 0, Datos.Rows.Item(vIndice).Item("NUVEDO"))
        If Datos.Columns.Contains("LIBRO") Then lcl_LIBRO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("LIBRO")), "", Datos.Rows.Item(vIndice).Item("LIBRO"))
        If Datos.Columns.Contains("LAHORA") Then lcl_LAHORA = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("LAHORA")), Nothing, Datos.Rows.Item(vIndice).Item("LAHORA"))
        If Datos.Columns.Contains("FLIQUIFCV") Then lcl_FLIQUIFCV = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("FLIQUIFCV")), Nothing, Datos.Rows.Item(vIndice).Item("FLIQUIFCV"))
        If Datos.Columns.Contains("KOCRYPT") Then lcl_KOCRYPT = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOCRYPT")), "", Datos.Rows.Item(vIndice).Item("KOCRYPT"))
        If Datos.Columns.Contains("LISACTIVA") Then lcl_LISACTIVA = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("LISACTIVA")), "", Datos.Rows.Item(vIndice).Item("LISACTIVA"))
    End Sub
    ''' <summary>
    ''' With no rows it returns at once, so the fields and the index keep whatever they held.
    ''' CargaDatos would blank them instead.
    ''' </summary>
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            Exit Sub
        End If
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Puts every row field back to its declared starting value. The connection fields, Datos and
    ''' the row index are left alone.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDMAEEDO = 0
        lcl_EMPRESA = ""
        lcl_TIDO = ""
        lcl_NUDO = ""
        lcl_ENDO = ""
        lcl_ENDOFI = ""
        lcl_SUDO = ""
        lcl_KOFUDO = ""
        lcl_TIGEDO = ""
        lcl_FEEMDO = Nothing
        lcl_ESPGDO = ""
        lcl_MEARDO = ""
        lcl_MODO = ""
        lcl_TIMODO = ""
        lcl_TAMODO = 0
        lcl_VABRDO = 0
        lcl_VANEDO = 0
        lcl_VAIVDO = 0
        lcl_FE01VEDO = Nothing
        lcl_FEULVEDO = Nothing
        lcl_NUVEDO = 0
        lcl_LIBRO = ""
        lcl_LAHORA = Nothing
        lcl_FLIQUIFCV = Nothing
        lcl_KOCRYPT = ""
        lcl_LISACTIVA = ""
    End Sub
    ''' <summary>
    ''' Setting a property changes only its field. Nothing reaches the database until Agregar runs.
    ''' </summary>
    Public Property IDMAEEDO() As Integer
        Get
            Return lcl_IDMAEEDO
        End Get
        Set(ByVal Value As Integer)
            lcl_IDMAEEDO = Value
        End Set
    End Property
    Public Property EMPRESA() As String
        Get
            Return lcl_EMPRESA
        End Get
        Set(ByVal Value As String)
            lcl_EMPRESA = Value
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
    Public Property NUDO() As String
        Get
            Return lcl_NUDO
        End Get
        Set(ByVal Value As String)
            lcl_NUDO = Value
        End Set
    End Property
    Public Property ENDO() As String
        Get
            Return lcl_ENDO
        End Get
        Set(ByVal Value As String)
            lcl_ENDO = Value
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
    Public Property KOFUDO() As String
        Get
            Return lcl_KOFUDO
        End Get
        Set(ByVal Value As String)
            lcl_KOFUDO = Value
        End Set
    End Property
    Public Property TIGEDO() As String
        Get
            Return lcl_TIGEDO
        End Get
        Set(ByVal Value As String)
            lcl_TIGEDO = Value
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
    Public Property ESPGDO() As String
        Get
            Return lcl_ESPGDO
        End Get
        Set(ByVal Value As String)
            lcl_ESPGDO = Value
        End Set
    End Property
    Public Property MEARDO() As String
        Get
            Return lcl_MEARDO
        End Get
        Set(ByVal Value As String)
            lcl_MEARDO = Value
        End Set
    End Property
    Public Property MODO() As String
        Get
            Return lcl_MODO
        End Get
        Set(ByVal Value As String)
            lcl_MODO = Value
        End Set
    End Property
    Public Property TIMODO() As String
        Get
            Return lcl_TIMODO
        End Get
        Set(ByVal Value As String)
            lcl_TIMODO = Value
        End Set
    End Property
    Public Property TAMODO() As Double
        Get
            Return lcl_TAMODO
        End Get
        Set(ByVal Value As Double)
            lcl_TAMODO = Value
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
    Public Property VANEDO() As Double
        Get
            Return lcl_VANEDO
        End Get
        Set(ByVal Value As Double)
            lcl_VANEDO = Value
        End Set
    End Property
    Public Property VAIVDO() As Double
        Get
            Return lcl_VAIVDO
        End Get
        Set(ByVal Value As Double)
            lcl_VAIVDO = Value
        End Set
    End Property
    Public Property FE01VEDO() As Date
        Get
            Return lcl_FE01VEDO
        End Get
        Set(ByVal Value As Date)
            lcl_FE01VEDO = Value
        End Set
    End Property
    Public Property FEULVEDO() As Date
        Get
            Return lcl_FEULVEDO
        End Get
        Set(ByVal Value As Date)
            lcl_FEULVEDO = Value
        End Set
    End Property
    Public Property NUVEDO() As Double
        Get
            Return lcl_NUVEDO
        End Get
        Set(ByVal Value As Double)
            lcl_NUVEDO = Value
        End Set
    End Property
    Public Property LIBRO() As String
        Get
            Return lcl_LIBRO
        End Get
        Set(ByVal Value As String)
            lcl_LIBRO = Value
        End Set
    End Property
    Public Property LAHORA() As Date
        Get
            Return lcl_LAHORA
        End Get
        Set(ByVal Value As Date)
            lcl_LAHORA = Value
        End Set
    End Property
    Public Property FLIQUIFCV() As Date
        Get
            Return lcl_FLIQUIFCV
        End Get
        Set(ByVal Value As Date)
            lcl_FLIQUIFCV = Value
        End Set
    End Property
    Public Property KOCRYPT() As String
        Get
            Return lcl_KOCRYPT
        End Get
        Set(ByVal Value As String)
            lcl_KOCRYPT = Value
        End Set
    End Property
    Public Property LISACTIVA() As String
        Get
            Return lcl_LISACTIVA
        End Get
        Set(ByVal Value As String)
            lcl_LISACTIVA = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the string before parsing it. The OLE DB builder throws on text it cannot
    ''' parse, which leaves the new text stored but oCon unchanged. Provider and DataSource are kept
    ''' only in the two private fields, while oCon receives the full string as given.
    ''' </summary>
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
    ''' Inserts the current field values as a new KASIEDO row. It returns 1 on success, or 0 after
    ''' showing the error in a message box. The adapter's empty SELECT text is never run; only its
    ''' InsertCommand is used. An exception from oCon.Open is outside the Try and reaches the
    ''' caller.
    ''' </summary>
    Public Function Agregar() As Integer
        Dim rowsAffected As Integer = 0
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        oDA.InsertCommand = New SqlClient.SqlCommand("INSERT INTO KASIEDO (" & _
                              "EMPRESA,TIDO,NUDO,ENDO,ENDOFI,SUDO,KOFUDO,TIGEDO," & _
                              "FEEMDO,ESPGDO,MEARDO,MODO,TIMODO,TAMODO,VABRDO,VANEDO," & _
                              "VAIVDO,FE01VEDO,FEULVEDO,NUVEDO,LIBRO,LAHORA,FLIQUIFCV,KOCRYPT," & _
                              "LISACTIVA" & _
                              ") VALUES (" & _
                              "@EMPRESA,@TIDO,@NUDO,@ENDO,@ENDOFI,@SUDO,@KOFUDO,@TIGEDO," & _
                              "@FEEMDO,@ESPGDO,@MEARDO,@MODO,@TIMODO,@TAMODO,@VABRDO,@VANEDO," & _
                              "@VAIVDO,@FE01VEDO,@FEULVEDO,@NUVEDO,@LIBRO,@LAHORA,@FLIQUIFCV,@KOCRYPT," & _
                              "@LISACTIVA" & _
                              ") SELECT SCOPE_IDENTITY()", oCon)
        ' If(x, "") turns a string field holding Nothing into an empty string before it is bound.
        oDA.InsertCommand.Parameters.AddWithValue("@EMPRESA", If(lcl_EMPRESA, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@TIDO", If(lcl_TIDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@ENDO", If(lcl_ENDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@ENDOFI", If(lcl_ENDOFI, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@SUDO", If(lcl_SUDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@KOFUDO", If(lcl_KOFUDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@TIGEDO", If(lcl_TIGEDO, ""))
        ' Dates and numbers are bound as they stand, and AddWithValue infers each parameter's type
        ' from the .NET value.
        oDA.InsertCommand.Parameters.AddWithValue("@FEEMDO", lcl_FEEMDO)
        oDA.InsertCommand.Parameters.AddWithValue("@ESPGDO", If(lcl_ESPGDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@MEARDO", If(lcl_MEARDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@MODO", If(lcl_MODO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@TIMODO", If(lcl_TIMODO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@TAMODO", lcl_TAMODO)
        oDA.InsertCommand.Parameters.AddWithValue("@VABRDO", lcl_VABRDO)
        oDA.InsertCommand.Parameters.AddWithValue("@VANEDO", lcl_VANEDO)
        oDA.InsertCommand.Parameters.AddWithValue("@VAIVDO", lcl_VAIVDO)
        oDA.InsertCommand.Parameters.AddWithValue("@FE01VEDO", lcl_FE01VEDO)
        oDA.InsertCommand.Parameters.AddWithValue("@FEULVEDO", lcl_FEULVEDO)
        oDA.InsertCommand.Parameters.AddWithValue("@NUVEDO", lcl_NUVEDO)
        oDA.InsertCommand.Parameters.AddWithValue("@LIBRO", If(lcl_LIBRO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@LAHORA", lcl_LAHORA)
        oDA.InsertCommand.Parameters.AddWithValue("@FLIQUIFCV", lcl_FLIQUIFCV)
        oDA.InsertCommand.Parameters.AddWithValue("@KOCRYPT", If(lcl_KOCRYPT, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@LISACTIVA", If(lcl_LISACTIVA, ""))
        Try
            ' The batch answers with the IDMAEEDO given to the new row; the lines take it as theirs.
            lcl_IDMAEEDO = oDA.InsertCommand.ExecuteScalar()
            ' This line is reached only when ExecuteScalar and the conversion to Integer succeed.
            ' On failure IDMAEEDO keeps its earlier value.
            rowsAffected = 1
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        ' The Catch has already absorbed any error, so this cleanup always runs once Open
        ' succeeded. That lets the next call open oCon again.
        oDA.Dispose()
        oCon.Close()
        Return rowsAffected
    End Function
    ''' <summary>
    ''' Runs any text query. It returns the rows filled for a SELECT, or the rows affected for the
    ''' other three verbs. The verb comes from the first six characters, lowercased: "UPDATE KASIEDO
    ''' SET ..." gives "update". Text starting any other way, including with a leading space or a
    ''' WITH clause, matches no case, runs nothing and returns 0.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
                ' Old rows are removed before the fill so Datos holds only this result. The fields
                ' still hold the previous row until MoveFirst loads row 0.
                Datos.Rows.Clear()
                Try
                    ' Fill returns the number of rows it added to Datos.
                    rowsAffected = oDA.Fill(Datos)
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                ' Each write runs on a fresh command over the already open oCon. A failure shows
                ' its message and leaves the return value at 0.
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
    ''' Field initializers have run by now, so lcl_ConnectionString holds sConexion while the data
    ''' source and provider fields still hold their initial values. The connection string is
    ''' replaced by the text the builder makes from those two fields only when it is empty. Either
    ''' way oCon receives the result, so the object can be used without setting ConnectionString.
    ''' </summary>
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
End Class
