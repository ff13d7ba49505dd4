''' <summary>
''' Wraps the TABHF table as an in-memory cursor over the Datos DataTable. RecargaDatosTabla, or a
''' SELECT through EjecutaQry, fills Datos. The Move methods, Indice and Buscar then pick a row, and
''' CargaDatos copies that row's KOFM, KOPF, KOHF and NOKOHF into private fields exposed as
''' properties. Callers edit those properties and call Agregar, Guardar or Eliminar, which run
''' parameterized statements over the shared oCon and then mirror the change into Datos without
''' re-reading. lcl_KOHFOriginal remembers the key as loaded, so a save can still find the row after
''' KOHF was edited.
''' </summary>
Public Class clsTablaTABHF
    ''' <summary>
    ''' Starts from sConexion; the constructor builds an OLE DB-style string only when this is
    ''' empty.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    Private lcl_Tabla As String = "TABHF"
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Used as the Provider keyword when the constructor builds its fallback connection string.
    ''' </summary>
    Private lcl_ProveedorDeDatos As String = "string de conexion"
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' -1 means no current row; RecargaDatosTabla sets it to 0 or -1 after each fill.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    ''' <summary>
    ''' Set only by RecargaDatosTabla (the row count Fill returns) and CuentaRegistros, so it can
    ''' differ from Count after Agregar or Eliminar change Datos.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    Private lcl_CampoClave As String = "KOHF"
    Private lcl_KOFM As String
    Private lcl_KOPF As String
    Private lcl_KOHF As String
    Private lcl_NOKOHF As String
    ''' <summary>
    ''' Key as last loaded by CargaDatos or last saved; Guardar matches both the database row and
    ''' the local row on it, so a changed KOHF is still found.
    ''' </summary>
    Private lcl_KOHFOriginal As String
    ''' <summary>
    ''' Filled by RecargaDatosTabla or a SELECT in EjecutaQry, and kept in step with the database by
    ''' Agregar, Guardar and Eliminar.
    ''' </summary>
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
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
    ''' lcl_Indice is left unchanged here, which is what lets Cancelar reload the row that was
    ''' current before the new record began.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    Public Sub Cancelar()
        lcl_Nuevo = False
        ' The current row's values are reloaded, so the fields keep them.
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Live row count of Datos, unlike CantidadRegistros, which is only refreshed on reload or by
    ''' CuentaRegistros.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property
    ''' <summary>
    ''' Only the Move methods set this flag; the Indice setter and Buscar leave it as it was.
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
        Set(ByVal Value As Integer)
            ' Values above lcl_CantidadRegistros are ignored. A negative value is stored, but
            ' CargaDatos then leaves the fields blank. Example: after a reload of 5 rows, Indice =
            ' 7 is ignored and Indice = 3 loads the fourth row.
            If Value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = Value
            CargaDatos(Value)
        End Set
    End Property
    ''' <summary>
    ''' Blanks the fields first, so an empty table or an index outside 0 to Rows.Count - 1 leaves
    ''' all four fields and the original key as empty strings. DBNull columns also become empty
    ''' strings.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        lcl_KOFM = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOFM")), "", Datos.Rows.Item(vIndice).Item("KOFM"))
        lcl_KOPF = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOPF")), "", Datos.Rows.Item(vIndice).Item("KOPF"))
        lcl_KOHF = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOHF")), "", Datos.Rows.Item(vIndice).Item("KOHF"))
        lcl_NOKOHF = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NOKOHF")), "", Datos.Rows.Item(vIndice).Item("NOKOHF"))
        ' Recording the loaded key here is what lets Guardar update a row whose KOHF the caller
        ' edits afterwards.
        lcl_KOHFOriginal = lcl_KOHF
    End Sub
    Public Sub MoveNext()
        ' At or past the last row, only the flags change and the loaded fields stay. Example: with
        ' 3 rows, lcl_Indice = 2 gives 2 >= 2, so EOF is raised; lcl_Indice = 1 moves to row 2.
        ' With an empty table, -1 >= -1 also raises EOF.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MovePrevious()
        ' Index 0, or -1 when nothing is loaded, raises BOF without reloading.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice = lcl_Indice - 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveLast()
        ' An empty table raises both flags and leaves lcl_Indice and the fields unchanged.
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
    ''' <summary>
    ''' Also clears lcl_KOHFOriginal, so a Guardar right after NuevoRegistro matches on an empty
    ''' key.
    ''' </summary>
    Private Sub LimpiaDatos()
        'Limpiar todos los campos de valores almacenados en los datos
        lcl_KOFM = ""
        lcl_KOPF = ""
        lcl_KOHF = ""
        lcl_NOKOHF = ""
        lcl_KOHFOriginal = ""
    End Sub
    Public Property KOFM() As String
        Get
            Return lcl_KOFM
        End Get
        Set(ByVal Value As String)
            lcl_KOFM = Value
        End Set
    End Property
    Public Property KOPF() As String
        Get
            Return lcl_KOPF
        End Get
        Set(ByVal Value As String)
            lcl_KOPF = Value
        End Set
    End Property
    Public Property KOHF() As String
        Get
            Return lcl_KOHF
        End Get
        Set(ByVal Value As String)
            lcl_KOHF = Value
        End Set
    End Property
    Public Property NOKOHF() As String
        Get
            Return lcl_NOKOHF
        End Get
        Set(ByVal Value As String)
            lcl_NOKOHF = Value
        End Set
    End Property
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
            lcl_ConnectionString = value
            ' The value is parsed as an OLE DB connection string to pull Provider and Data Source
            ' into the other two fields. The full string is then handed unchanged to oCon. A
            ' string the builder cannot parse throws here, after lcl_ConnectionString has already
            ' been replaced.
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            Me.oCon.ConnectionString = value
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
            lcl_ProveedorDeDatos = value
            ' The connection string is rebuilt from Data Source only, as a SQL connection string
            ' takes no Provider keyword. Any other keywords in the previous string are dropped.
            Dim oCB As New SqlClient.SqlConnectionStringBuilder
            oCB.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = oCB.ConnectionString
            Me.oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            ' Same rebuild as ProveedorDeDatos: only Data Source survives.
            Dim oCB As New SqlClient.SqlConnectionStringBuilder
            oCB.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = oCB.ConnectionString
            Me.oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            ' Held until the next RecargaDatosTabla or EjecutaQry, which append it to the
            ' connection string once and then clear it.
            lcl_ParametrosConexion = value
        End Set
    End Property
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim returnValue As Integer
        ' Quotes are doubled so the key stays one string literal in the filter; for example, A'B
        ' becomes KOHF = 'A''B'. Only the first match is loaded into the fields. lcl_Indice, BOF
        ' and EOF are not moved, and the return value is the number of matches.
        Dim Rows() As DataRow = Datos.Select("KOHF = '" & Replace(sValorClave, "'", "''") & "'")
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim returnValue As Integer
        ' Same as the key search, but on the named column, which is wrapped in brackets so names
        ' with spaces still parse.
        Dim Rows() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim returnValue As Integer
        ' The number is concatenated unquoted, so the column is compared numerically.
        Dim Rows() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim returnValue As Integer
        Dim Rows() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim returnValue As Integer
        ' The Double is turned into text by concatenation and compared as a quoted string.
        Dim Rows() As DataRow = Datos.Select("[" & sCampo & "] = '" & dValorClave & "'")
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    Private Function NuevoIndice() As Integer
        'Enumera la clave del Nuevo objeto
        Dim nuevo As Integer = 0
        If Datos.Rows.Count = 0 Then
            nuevo = 0
        Else
            nuevo = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
        Return nuevo

    End Function
    Public Function Agregar() As Integer
        ' Open runs outside the Try, so a connection failure propagates to the caller. Only the
        ' execute step is caught.
        oCon.Open()

        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        oDA.InsertCommand = New SqlClient.SqlCommand("INSERT INTO TABHF " & _
                              "(KOFM,KOPF,KOHF,NOKOHF)" & _
                              "VALUES(@KOFM,@KOPF,@KOHF,@NOKOHF)", oCon)
        ' If(x, "") sends an empty string in place of Nothing, so no parameter is ever null.
        oDA.InsertCommand.Parameters.AddWithValue("@KOFM", If(lcl_KOFM, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@KOPF", If(lcl_KOPF, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@KOHF", If(lcl_KOHF, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@NOKOHF", If(lcl_NOKOHF, ""))
        Dim rowsAffected As Integer
        Try
            rowsAffected = oDA.InsertCommand.ExecuteNonQuery()
        Catch ex As System.Exception
            ' Errors are shown to the user and reported as 0 rows, so callers only see failure
            ' through the return value.
            MsgBox(ex.Message)
            rowsAffected = 0
        End Try
        oDA.Dispose()
        oCon.Close()
        ' With an empty table there is nothing to compare against, so the table is re-read and the
        ' first row loaded. Otherwise, when the insert succeeded, the inserted values are appended
        ' as a local row without re-reading.
        If Datos.Rows.Count = 0 Then
            'si estaba vacio este datatable entonces recargamos todos los datos 
            'Para tener todos los ID, en caso que haya sido un Nuevo registro,
            'Ya que al ser un nuevo registro el ID no existe en el datatable
            RecargaDatosTabla()
            ' MoveFirst reloads the fields from row 0 and sets BOF/EOF; lcl_Nuevo is not cleared
            ' on this path.
            MoveFirst()
        ElseIf rowsAffected > 0 Then
            Dim oRow As DataRow = Datos.NewRow
            oRow.BeginEdit()
            oRow.Item("KOFM") = lcl_KOFM
            oRow.Item("KOPF") = lcl_KOPF
            oRow.Item("KOHF") = lcl_KOHF
            oRow.Item("NOKOHF") = lcl_NOKOHF
            oRow.EndEdit()
            ' The row is added in Added state without AcceptChanges, and lcl_Indice is not moved
            ' to it.
            Datos.Rows.Add(oRow)
            lcl_KOHFOriginal = lcl_KOHF
            lcl_Nuevo = False
        End If
        Return rowsAffected
    End Function
    ''' <summary>
    ''' Updates the database row whose KOHF equals lcl_KOHFOriginal, so the key itself can be
    ''' changed, then copies the new values into the matching local row.
    ''' </summary>
    Public Function Guardar() As Integer
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        oDA.UpdateCommand = New SqlClient.SqlCommand("UPDATE TABHF SET " & _
                              "TABHF.KOFM = @KOFM, " & _
                              "TABHF.KOPF = @KOPF, " & _
                              "TABHF.KOHF = @KOHF, " & _
                              "TABHF.NOKOHF = @NOKOHF " & _
                              "WHERE TABHF.KOHF = @KOHFOriginal", oCon)
        oDA.UpdateCommand.Parameters.AddWithValue("@KOFM", If(lcl_KOFM, ""))
        oDA.UpdateCommand.Parameters.AddWithValue("@KOPF", If(lcl_KOPF, ""))
        oDA.UpdateCommand.Parameters.AddWithValue("@KOHF", If(lcl_KOHF, ""))
        oDA.UpdateCommand.Parameters.AddWithValue("@NOKOHF", If(lcl_NOKOHF, ""))
        oDA.UpdateCommand.Parameters.AddWithValue("@KOHFOriginal", If(lcl_KOHFOriginal, ""))
        Dim rowsAffected As Integer
        Try
            rowsAffected = oDA.UpdateCommand.ExecuteNonQuery()
        Catch ex As System.Exception
            MsgBox(ex.Message)
            rowsAffected = 0
        End Try
        oDA.Dispose()
        oCon.Close()
        ' Zero rows (no match or a caught error) leaves Datos and lcl_KOHFOriginal untouched.
        If rowsAffected = 0 Then Return rowsAffected
        ' This lookup expects a row with the KOHF last loaded or saved already in Datos; with no
        ' match, Datos is left as it is after the database update has already run.
        Dim actualRow() As DataRow = Datos.Select("KOHF = '" & Replace(If(lcl_KOHFOriginal, ""), "'", "''") _
                                  & "'")
        If actualRow.Length = 0 Then Return rowsAffected
        actualRow(0).BeginEdit()
        actualRow(0).Item("KOFM") = lcl_KOFM
        actualRow(0).Item("KOPF") = lcl_KOPF
        actualRow(0).Item("KOHF") = lcl_KOHF
        actualRow(0).Item("NOKOHF") = lcl_NOKOHF
        actualRow(0).EndEdit()
        ' AcceptChanges marks the local row Unchanged, so Datos does not keep the edit as a
        ' pending change.
        actualRow(0).AcceptChanges()
        ' Example: a row loaded as 'A' and edited to 'B' is updated WHERE KOHF = 'A', the local
        ' row found by 'A' gets 'B', and the next Guardar matches 'B'.
        lcl_KOHFOriginal = lcl_KOHF
        Return rowsAffected
    End Function
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' Matches on the current KOHF, not lcl_KOHFOriginal, so an edited key targets the edited
        ' value.
        oDA.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM TABHF WHERE KOHF = @KOHF", oCon)
        oDA.DeleteCommand.Parameters.AddWithValue("@KOHF", If(lcl_KOHF, ""))

        Dim rowsAffected As Integer
        Try
            rowsAffected = oDA.DeleteCommand.ExecuteNonQuery()
        Catch ex As System.Exception
            MsgBox(ex.Message)
            rowsAffected = 0
        End Try
        ' The local row is removed only when the delete affected a row and a row with the
        ' current KOHF is in Datos.
        oDA.Dispose()
        oCon.Close()
        Dim actualRow() As DataRow = Datos.Select("KOHF = '" & Replace(lcl_KOHF, "'", "''") & "'")
        ' The fields, lcl_Indice and lcl_CantidadRegistros are left as they were after the local
        ' row is removed.
        If rowsAffected > 0 AndAlso actualRow.Length > 0 Then Datos.Rows.Remove(actualRow(0))
        Return rowsAffected
    End Function
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        ' Parameters are appended once and then cleared, so each later call reuses the extended
        ' string.
        If Not lcl_ParametrosConexion = "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' Dispatches on the first six letters, case-insensitively. select fills Datos and returns
        ' the rows read; insert, update and delete run as non-queries and return the rows
        ' affected; any other text runs nothing and returns 0.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                ' The adapter was built with empty SELECT text, which is why SelectCommand exists
                ' here and only its text needs setting.
                oDA.SelectCommand.CommandText = StringQry
                ' Old rows are dropped before the fill. This path sets neither lcl_Indice nor
                ' lcl_CantidadRegistros, so the fields stay as they were until a Move or
                ' CargaDatos.
                Datos.Rows.Clear()
                Try
                    rowsAffected = oDA.Fill(Datos)
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                oDA.InsertCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
                Try
                    rowsAffected = oDA.InsertCommand.ExecuteNonQuery()
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                oDA.UpdateCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
                Try
                    rowsAffected = oDA.UpdateCommand.ExecuteNonQuery()
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                oDA.DeleteCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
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
    Public Sub New()
        ' Runs after the field initializers, so lcl_ConnectionString already holds sConexion. The
        ' built string is used only when that is empty, and is then taken from the current Data
        ' Source and Provider fields.
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    Public Sub RecargaDatosTabla()
        If Not lcl_ParametrosConexion = "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Fill opens oCon when it is closed, so no explicit Open is needed before it.
        Dim oDA As New SqlClient.SqlDataAdapter("SELECT * FROM TABHF", oCon)
        ' Clear removes every row; the columns stay and are reused by Fill.
        Datos.Clear()
        lcl_CantidadRegistros = oDA.Fill(Datos)
        oDA.Dispose()
        oCon.Close()
        ' Only the index is reset here: no row is loaded into the fields and BOF/EOF are not
        ' touched, so call a Move method or CargaDatos next.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub


    Public Sub CuentaRegistros()
        ' Resyncs the bound used by the Indice setter after Agregar or Eliminar change Datos
        ' without updating it.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

#Region "Propiedades Auxiliares"

    ''' <summary>
    ''' Corrige el separador de decimales para el formato con el que trabaja SQL, independientemente del Culture de donde se llame
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String


        Dim dposible As String = ""
        Dim Retorna As String = ""

        dposible = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If Not dposible = "." Then
            Retorna = Replace(vOriginal, dposible, ".")
        Else
            Retorna = vOriginal
        End If


        Return Retorna

    End Function
    ''' <summary>
    ''' Corrige el separador de decimales para el formato con el que trabaja SQL, independientemente del Culture de donde se llame
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String

        Dim dposible As String = ""
        Dim Retorna As String = ""

        dposible = My.Application.Culture.NumberFormat.NumberDecimalSeparator


        If Not dposible = "." Then
            Retorna = vOriginal
            Retorna = Replace(Retorna, dposible, ".")
        Else
            Retorna = vOriginal
        End If

        Return Retorna

    End Function
    ''' <summary>
    ''' Corrige el separador de decimales para el formato con el que trabaja SQL, independientemente del Culture de donde se llame
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String

        Dim dposible As String = ""
        Dim Retorna As String = ""

        dposible = My.Application.Culture.NumberFormat.NumberDecimalSeparator


        If Not dposible = "." Then
            Retorna = vOriginal
            Retorna = Replace(Retorna, dposible, ".")
        Else
            Retorna = vOriginal
        End If

        Return Retorna

    End Function
#End Region


End Class
