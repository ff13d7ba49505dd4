''' <summary>
''' Keeps the balance lines for CodigoProducto and Sucursal in the Datos table and exposes one row
''' at a time through field-backed properties, in the manner of a recordset cursor.
''' RecargaDatosTabla runs a SQL Server batch that collects lines up to FechaFinal and computes a
''' running SALDO for each line. The Move methods, Indice and Buscar then choose a row, and
''' CargaDatos copies that row into the lcl_ fields. DiasQuiebre reads the loaded rows to count
''' zero-balance rows and the days spent at zero. Guardar and Eliminar write the current fields back
''' by IDMAEDDO and apply the same change to Datos, while EjecutaQry runs any statement on the same
''' connection.
''' </summary>
Public Class clsTablaQUERYConsultaSaldo
    Private lcl_connectionstring As String = sConexion
    Private lcl_Tabla As String = "QUERY"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means there is no current row. RecargaDatosTabla sets it to 0 or -1, and the Move methods
    ''' keep it within 0 to Datos.Rows.Count - 1.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Snapshot of the row count, set only by RecargaDatosTabla and CuentaRegistros. EjecutaQry
    ''' does not refresh it, so call CuentaRegistros after EjecutaQry before relying on the Indice
    ''' bound.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' SqlParameter objects that EjecutaQry attaches to its select command on each call and
    ''' detaches again at the end of that call.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "IDMAEDDO"
    Private lcl_IDMAEDDO As Integer
    Private lcl_TIPO As String
    Private lcl_NUMERO As String
    Private lcl_CODIGO As String
    Private lcl_CANTIDAD As Double
    Private lcl_ENTREGADA As Double
    Private lcl_COMPROMETIDA As Double
    Private lcl_FECHA As Date
    Private lcl_MOVIMIENTO As Double
    Private lcl_SALDO As Double
    Private lcl_FechaFinal As Date
    Private lcl_FechaInicial As Date
    Private lcl_Sucursal As String
    Private lcl_CodigoProducto As String

    Property CodigoProducto As String
        Get
            Return lcl_CodigoProducto
        End Get
        Set(ByVal vNewValue As String)
            lcl_CodigoProducto = vNewValue
        End Set
    End Property
    Property FechaInicial As Date
        Get
            Return lcl_FechaInicial
        End Get
        Set(ByVal vNewValue As Date)
            lcl_FechaInicial = vNewValue
        End Set
    End Property
    Property FechaFinal As Date
        Get
            Return lcl_FechaFinal
        End Get
        Set(ByVal vNewValue As Date)
            lcl_FechaFinal = vNewValue
        End Set
    End Property
    Property Sucursal As String
        Get
            Return lcl_Sucursal
        End Get
        Set(ByVal vNewValue As String)
            lcl_Sucursal = vNewValue
        End Set
    End Property
    Public Property Parametros() As Collection
        Get
            Parametros = lcl_Parametros
        End Get
        Set(ByVal Valor As Collection)
            lcl_Parametros = Valor
        End Set
    End Property
    ''' <summary>
    ''' Shared buffer for every query in the class. RecargaDatosTabla and EjecutaQry refill it,
    ''' CargaDatos reads from it, and Guardar and Eliminar patch it after a write.
    ''' </summary>
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    Private lcl_Nuevo As Boolean = False
    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal Valor As Boolean)
            lcl_Nuevo = Valor
        End Set
    End Property
    ''' <summary>
    ''' Only clears the fields and raises the flag. No row is added to Datos.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Discards field edits by clearing the fields and reloading the row at the current index. With
    ''' index -1 the fields simply stay cleared.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Live count of Datos, unlike CantidadRegistros, which changes only on reload or through
    ''' CuentaRegistros.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property
    Public ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property
    Public Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal Valor As Integer)
            ' The bound is the stored count, not Datos.Rows.Count, and an index equal to it
            ' passes. With 5 rows, Indice = 5 is stored, but CargaDatos finds it out of range and
            ' leaves the fields cleared. Negative values also pass and clear the fields the same
            ' way.
            If Valor > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = Valor
            CargaDatos(Valor)
        End Set
    End Property

    ''' <summary>
    ''' Returns the number of zero-SALDO rows between the class's FechaInicial and FechaFinal, plus
    ''' the days spent at zero within the dates passed in. Each zero row marks a start date, and the
    ''' next nonzero row adds the days from that start to its own date. Example: rows dated the 1st
    ''' (SALDO 5), the 3rd (0) and the 7th (2) give a count of 1 plus 4 days, so 5.
    ''' </summary>
    Public Function DiasQuiebre(FechaInicial As Date, FechaFinal As Date) As Integer
        Dim vResp As Integer
        Dim vQty As Integer
        Dim dRows() As DataRow
        Dim iLoop, i As Integer
        Dim Fecha1 As Date
        ' With no loaded rows it returns 0, because vResp still holds its default.
        If Datos.Rows.Count = 0 Then
            Return vResp
        End If
        ' The count is filtered by the lcl_FechaInicial and lcl_FechaFinal fields, while the row
        ' walk below is filtered by the arguments. Both filters compare FECHA against yyyy-MM-dd
        ' text literals.
        vResp = Datos.Compute("COUNT(TIPO)", ("SALDO=0 AND FECHA >= '" & Me.lcl_FechaInicial.Year.ToString & "-" & Format(Me.lcl_FechaInicial.Month, "00") & "-" & Format(Me.lcl_FechaInicial.Day, "00") & "' AND FECHA <= '" & Me.lcl_FechaFinal.Year.ToString & "-" & Format(Me.lcl_FechaFinal.Month, "00") & "-" & Format(Me.lcl_FechaFinal.Day, "00") & "'"))
        If vResp > 0 Then
            dRows = Datos.Select("FECHA >= '" & FechaInicial.Year.ToString & "-" & Format(FechaInicial.Month, "00") & "-" & Format(FechaInicial.Day, "00") & "' AND FECHA <= '" & FechaFinal.Year.ToString & "-" & Format(FechaFinal.Month, "00") & "-" & Format(FechaFinal.Day, "00") & "'")
            ' The walk assumes the rows are in date order, which is how RecargaDatosTabla loads
            ' them (sorted by FECHA, then IDMAEDDO).
            iLoop = dRows.Count - 1
            For i = 0 To iLoop
                ' Consecutive zero rows keep moving Fecha1 forward, so a zero run is measured from
                ' its last zero row, not its first.
                If dRows(i).Item("SALDO") = 0 Then
                    Fecha1 = dRows(i).Item("FECHA")
                ElseIf Fecha1 <> CDate("00:00:00") Then
                    vResp = vResp + DateDiff(DateInterval.Day, Fecha1, dRows(i).Item("FECHA"))
                    Fecha1 = CDate("00:00:00")
                End If
            Next
            ' A zero run still open at the end is closed against the date of the last selected
            ' row. If that row is itself the zero row, it adds 0 days.
            If Fecha1 <> CDate("00:00:00") Then
                vResp = vResp + DateDiff(DateInterval.Day, Fecha1, dRows(iLoop).Item("FECHA"))
            End If
        Else
            vResp = 0
        End If
        Return vResp
    End Function

    ''' <summary>
    ''' Clears the fields first, so an empty table or an index outside 0 to Count - 1 leaves them
    ''' blank instead of holding the previous row. Each column is copied only if Datos has it, and
    ''' DBNull becomes 0 or an empty string, so a query that returns fewer columns still loads.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then
            Exit Sub
        End If
        If (Datos.Columns.Contains("IDMAEDDO")) Then
            lcl_IDMAEDDO = IIf(IsDBNull((Datos.Rows(vIndice).Item("IDMAEDDO"))), 0, Datos.Rows(vIndice).Item("IDMAEDDO"))
        End If
        If (Datos.Columns.Contains("TIPO")) Then
            lcl_TIPO = IIf(IsDBNull((Datos.Rows(vIndice).Item("TIPO"))), "", Datos.Rows(vIndice).Item("TIPO"))
        End If
        If (Datos.Columns.Contains("NUMERO")) Then
            lcl_NUMERO = IIf(IsDBNull((Datos.Rows(vIndice).Item("NUMERO"))), "", Datos.Rows(vIndice).Item("NUMERO"))
        End If
        If (Datos.Columns.Contains("CODIGO")) Then
            lcl_CODIGO = IIf(IsDBNull((Datos.Rows(vIndice).Item("CODIGO"))), "", Datos.Rows(vIndice).Item("CODIGO"))
        End If
        If (Datos.Columns.Contains("CANTIDAD")) Then
            lcl_CANTIDAD = IIf(IsDBNull((Datos.Rows(vIndice).Item("CANTIDAD"))), 0, Datos.Rows(vIndice).Item("CANTIDAD"))
        End If
        If (Datos.Columns.Contains("ENTREGADA")) Then
            lcl_ENTREGADA = IIf(IsDBNull((Datos.Rows(vIndice).Item("ENTREGADA"))), 0, Datos.Rows(vIndice).Item("ENTREGADA"))
        End If
        If (Datos.Columns.Contains("COMPROMETIDA")) Then
            lcl_COMPROMETIDA = IIf(IsDBNull((Datos.Rows(vIndice).Item("COMPROMETIDA"))), 0, Datos.Rows(vIndice).Item("COMPROMETIDA"))
        End If
        If (Datos.Columns.Contains("FECHA")) Then
            lcl_FECHA = IIf(IsDBNull((Datos.Rows(vIndice).Item("FECHA"))), "#12:00:00#", Datos.Rows(vIndice).Item("FECHA"))
        End If
        If (Datos.Columns.Contains("MOVIMIENTO")) Then
            lcl_MOVIMIENTO = IIf(IsDBNull((Datos.Rows(vIndice).Item("MOVIMIENTO"))), 0, Datos.Rows(vIndice).Item("MOVIMIENTO"))
        End If
        If (Datos.Columns.Contains("SALDO")) Then
            lcl_SALDO = IIf(IsDBNull((Datos.Rows(vIndice).Item("SALDO"))), 0, Datos.Rows(vIndice).Item("SALDO"))
        End If
    End Sub

    ''' <summary>
    ''' At the last row, or any index at or past it (including -1 on an empty table), only EOF is
    ''' raised. The index and the fields stay as they are.
    ''' </summary>
    Public Sub MoveNext()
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

    ''' <summary>
    ''' At index 0 or below, only BOF is raised. The index and the fields are left unchanged.
    ''' </summary>
    Public Sub MovePrevious()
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
        ' An empty table raises both BOF and EOF and leaves the index untouched.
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
    ''' Resets every row field to 0, an empty string or the default Date. The criteria properties
    ''' CodigoProducto, Sucursal, FechaInicial and FechaFinal are not touched.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDMAEDDO = 0
        lcl_TIPO = ""
        lcl_NUMERO = ""
        lcl_CODIGO = ""
        lcl_CANTIDAD = 0
        lcl_ENTREGADA = 0
        lcl_COMPROMETIDA = 0
        lcl_FECHA = Nothing
        lcl_MOVIMIENTO = 0
        lcl_SALDO = 0
    End Sub
    Public Property IDMAEDDO() As Integer
        Get
            IDMAEDDO = lcl_IDMAEDDO
        End Get
        Set(ByVal Valor As Integer)
            lcl_IDMAEDDO = Valor
        End Set
    End Property
    Public Property TIPO() As String
        Get
            TIPO = lcl_TIPO
        End Get
        Set(ByVal Valor As String)
            lcl_TIPO = Valor
        End Set
    End Property
    Public Property NUMERO() As String
        Get
            NUMERO = lcl_NUMERO
        End Get
        Set(ByVal Valor As String)
            lcl_NUMERO = Valor
        End Set
    End Property
    Public Property CODIGO() As String
        Get
            CODIGO = lcl_CODIGO
        End Get
        Set(ByVal Valor As String)
            lcl_CODIGO = Valor
        End Set
    End Property
    Public Property CANTIDAD() As Double
        Get
            CANTIDAD = lcl_CANTIDAD
        End Get
        Set(ByVal Valor As Double)
            lcl_CANTIDAD = Valor
        End Set
    End Property
    Public Property ENTREGADA() As Double
        Get
            ENTREGADA = lcl_ENTREGADA
        End Get
        Set(ByVal Valor As Double)
            lcl_ENTREGADA = Valor
        End Set
    End Property
    Public Property COMPROMETIDA() As Double
        Get
            COMPROMETIDA = lcl_COMPROMETIDA
        End Get
        Set(ByVal Valor As Double)
            lcl_COMPROMETIDA = Valor
        End Set
    End Property
    Public Property FECHA() As Date
        Get
            FECHA = lcl_FECHA
        End Get
        Set(ByVal Valor As Date)
            lcl_FECHA = Valor
        End Set
    End Property
    Public Property MOVIMIENTO() As Double
        Get
            MOVIMIENTO = lcl_MOVIMIENTO
        End Get
        Set(ByVal Valor As Double)
            lcl_MOVIMIENTO = Valor
        End Set
    End Property
    Public Property SALDO() As Double
        Get
            SALDO = lcl_SALDO
        End Get
        Set(ByVal Valor As Double)
            lcl_SALDO = Valor
        End Set
    End Property
    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_connectionstring
        End Get
        Set(ByVal Valor As String)
            lcl_connectionstring = Valor
            ' The string is parsed with the OleDb builder only to pull Provider and Data Source
            ' into their own fields. oCon, a SqlConnection, receives the string exactly as given.
            Dim Con As New System.Data.OleDb.OleDbConnectionStringBuilder(Valor)
            lcl_ProveedorDeDatos = Con.Provider
            lcl_DireccionDatos = Con.DataSource
            oCon.ConnectionString = Valor
        End Set
    End Property

    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property
    Public Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal Valor As String)
            ' The connection string is rebuilt from Data Source only, so any other
            ' key from an earlier ConnectionString is dropped.
            Dim Con As System.Data.OleDb.OleDbConnectionStringBuilder
            lcl_ProveedorDeDatos = Valor
            Con = New System.Data.OleDb.OleDbConnectionStringBuilder()
            Con.DataSource = lcl_DireccionDatos
            lcl_connectionstring = Con.ConnectionString
            oCon.ConnectionString = lcl_connectionstring
        End Set
    End Property

    Public Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal Valor As String)
            ' The connection string is rebuilt from Data Source only, so any other
            ' key from an earlier ConnectionString is dropped.
            Dim Con As System.Data.OleDb.OleDbConnectionStringBuilder
            lcl_DireccionDatos = Valor
            Con = New System.Data.OleDb.OleDbConnectionStringBuilder()
            Con.DataSource = lcl_DireccionDatos
            lcl_connectionstring = Con.ConnectionString
            oCon.ConnectionString = lcl_connectionstring
        End Set
    End Property

    ''' <summary>
    ''' Extra connection-string text. EjecutaQry and RecargaDatosTabla append it once to the current
    ''' connection string and then clear it, so setting it again appends again.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(ByVal Valor As String)
            lcl_ParametrosConexion = Valor
        End Set
    End Property
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' Loads the first row whose IDMAEDDO matches the value into the fields and returns the match
    ''' count. lcl_Indice and BOF/EOF are not moved, so a later MoveNext continues from the old
    ''' index. With no match, the fields keep their current values.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim vFilas() As DataRow
        Dim vResp As Integer
        vFilas = Datos.Select("IDMAEDDO = '" & sValorClave & "'")
        vResp = vFilas.Count
        If vResp > 0 Then CargaDatos(Datos.Rows.IndexOf(vFilas(0)))
        Return vResp
    End Function
    ''' <summary>
    ''' Same lookup on any column. The brackets let names with spaces or reserved words be used, and
    ''' the value goes in as a quoted literal.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim vFilas() As DataRow
        Dim vResp As Integer
        vFilas = Datos.Select("[" & sCampo & "] = '" & sValorClave & "'")
        vResp = vFilas.Count
        If vResp > 0 Then CargaDatos(Datos.Rows.IndexOf(vFilas(0)))
        Return vResp
    End Function
    ''' <summary>
    ''' Integer values go into the filter unquoted, as numeric literals.
    ''' </summary>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim vFilas() As DataRow
        Dim vResp As Integer
        vFilas = Datos.Select("[" & sCampo & "] = " & iValorClave)
        vResp = vFilas.Count
        If vResp > 0 Then CargaDatos(Datos.Rows.IndexOf(vFilas(0)))
        Return vResp
    End Function
    ''' <summary>
    ''' Long values are handled exactly like the Integer overload.
    ''' </summary>
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim vFilas() As DataRow
        Dim vResp As Integer
        vFilas = Datos.Select("[" & sCampo & "] = " & lValorClave)
        vResp = vFilas.Count
        If vResp > 0 Then CargaDatos(Datos.Rows.IndexOf(vFilas(0)))
        Return vResp
    End Function
    ''' <summary>
    ''' The Double goes through CorrigeDecimal because the DataTable expression parser expects '.'
    ''' as the decimal point. With a ',' culture, 2,5 becomes 2.5.
    ''' </summary>
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim vFilas() As DataRow
        Dim vResp As Integer
        vFilas = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        vResp = vFilas.Count
        If vResp > 0 Then CargaDatos(Datos.Rows.IndexOf(vFilas(0)))
        Return vResp
    End Function
    ''' <summary>
    ''' Next key, computed as the first column of the last row plus 1, or 0 for an empty table. A
    ''' last row with 57 in column 0 gives 58. It assumes that column is numeric and that the last
    ''' row holds the largest value.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim vResp As Integer = 0
        If Datos.Rows.Count = 0 Then
            Return 0
        End If

        vResp = (Datos.Rows(Datos.Rows.Count - 1).Item(0)) + 1
        Return vResp
    End Function
    ''' <summary>
    ''' Writes the current fields to the QUERY row with the current IDMAEDDO and returns the
    ''' affected-row count, or 0 after showing the error in a message box. oCon.Open sits outside
    ''' the Try, so a connection failure propagates to the caller. The adapter only carries the
    ''' command and never runs Update.
    ''' </summary>
    Public Function Guardar() As Integer
        Dim vResp As Integer
        oCon.Open()
        Dim dAdap As New SqlClient.SqlDataAdapter("", oCon)
        Dim dRows() As DataRow
        ' Text fields and the date go as parameters, with Nothing text sent as "". Numeric fields are written into
        ' the statement through CorrigeDecimal so they carry a decimal point.
        dAdap.UpdateCommand = New SqlClient.SqlCommand("UPDATE QUERY SET QUERY.IDMAEDDO = " & Me.lcl_IDMAEDDO.ToString & ", QUERY.TIPO = @TIPO, QUERY.NUMERO = @NUMERO, QUERY.CODIGO = @CODIGO, QUERY.CANTIDAD = " & CorrigeDecimal(Me.lcl_CANTIDAD) & ", QUERY.ENTREGADA = " & CorrigeDecimal(Me.lcl_ENTREGADA) & ", QUERY.COMPROMETIDA = " & CorrigeDecimal(Me.lcl_COMPROMETIDA) & ", QUERY.FECHA = @FECHA, QUERY.MOVIMIENTO = " & CorrigeDecimal(Me.lcl_MOVIMIENTO) & ", QUERY.SALDO = " & CorrigeDecimal(Me.lcl_SALDO) & " WHERE QUERY.IDMAEDDO = " & Me.lcl_IDMAEDDO.ToString & "", oCon)
        dAdap.UpdateCommand.Parameters.AddWithValue("@TIPO", If(Me.lcl_TIPO, ""))
        dAdap.UpdateCommand.Parameters.AddWithValue("@NUMERO", If(Me.lcl_NUMERO, ""))
        dAdap.UpdateCommand.Parameters.AddWithValue("@CODIGO", If(Me.lcl_CODIGO, ""))
        dAdap.UpdateCommand.Parameters.AddWithValue("@FECHA", Me.lcl_FECHA)
        Try
            vResp = dAdap.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            vResp = 0
            dAdap.Dispose()
            oCon.Close()
            Return vResp
        End Try
        dAdap.Dispose()
        oCon.Close()
        ' The current IDMAEDDO should exist in Datos; with no match, Datos is left as is. AcceptChanges
        ' keeps the edited row from showing as modified.
        dRows = Datos.Select("IDMAEDDO = '" & lcl_IDMAEDDO & "'")
        If dRows.Length = 0 Then Return vResp
        dRows(0).BeginEdit()
        dRows(0).Item("IDMAEDDO") = lcl_IDMAEDDO
        dRows(0).Item("TIPO") = lcl_TIPO
        dRows(0).Item("NUMERO") = lcl_NUMERO
        dRows(0).Item("CODIGO") = lcl_CODIGO
        dRows(0).Item("CANTIDAD") = lcl_CANTIDAD
        dRows(0).Item("ENTREGADA") = lcl_ENTREGADA
        dRows(0).Item("COMPROMETIDA") = lcl_COMPROMETIDA
        dRows(0).Item("FECHA") = lcl_FECHA
        dRows(0).Item("MOVIMIENTO") = lcl_MOVIMIENTO
        dRows(0).Item("SALDO") = lcl_SALDO
        dRows(0).EndEdit()
        dRows(0).AcceptChanges()
        Return vResp
    End Function
    ''' <summary>
    ''' Deletes the QUERY row with the current IDMAEDDO and returns the affected count, or 0 after a
    ''' message box. As in Guardar, opening the connection is outside the Try.
    ''' </summary>
    Public Function Eliminar() As Integer
        Dim vResp As Integer
        oCon.Open()
        Dim dAdap As New SqlClient.SqlDataAdapter("", oCon)
        Dim dRows() As DataRow
        dAdap.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM QUERY WHERE IDMAEDDO = " & Me.lcl_IDMAEDDO.ToString & "", oCon)
        Try
            vResp = dAdap.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            vResp = 0
            dAdap.Dispose()
            oCon.Close()
            Return vResp
        End Try
        dAdap.Dispose()
        oCon.Close()
        ' The row with the current IDMAEDDO is removed from Datos only when the delete affected rows.
        dRows = Datos.Select("IDMAEDDO = '" & lcl_IDMAEDDO & "'")
        If vResp > 0 AndAlso dRows.Length > 0 Then Datos.Rows.Remove(dRows(0))
        Return vResp
    End Function

    ''' <summary>
    ''' Runs any SQL text on oCon and returns either Fill's row count or ExecuteNonQuery's affected
    ''' count. Errors are shown in a message box, and vResp then stays 0. Datos is refilled only for
    ''' statements routed to Fill. lcl_Indice, the fields and CantidadRegistros are not updated.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim vResp As Integer = 0
        Dim Parametro As System.Data.SqlClient.SqlParameter
        Dim oAdap As SqlClient.SqlDataAdapter
        Dim vLinea As String
        If lcl_ParametrosConexion <> "" Then
            lcl_connectionstring = lcl_connectionstring & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_connectionstring
        End If
        oCon.Open()
        oAdap = New SqlClient.SqlDataAdapter("", oCon)
        ' Parameters go only on the select command. The insert, update and delete branches build
        ' fresh commands that do not carry them.
        For Each Parametro In lcl_Parametros
            oAdap.SelectCommand.Parameters.Add(Parametro)
        Next
        ' The statement type is the first six characters lowercased, so 'SELECT', 'Select' and
        ' 'select' all match. Leading spaces or other verbs such as EXEC fall to Case Else, which
        ' runs the text through Fill.
        vLinea = LCase(Left(StringQry, 6))
        Select Case vLinea
            Case "select"
                oAdap.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the columns, so Fill adds rows to the existing schema.
                Datos.Rows.Clear()
                Try
                    vResp = oAdap.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "insert"
                oAdap.InsertCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    vResp = oAdap.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "update"
                oAdap.UpdateCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    vResp = oAdap.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "delete"
                oAdap.DeleteCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    vResp = oAdap.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case Else
                oAdap.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    vResp = oAdap.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' A SqlParameter can belong to only one command's collection. Removing them here lets the
        ' same Parametros be attached again on the next call.
        oAdap.SelectCommand.Parameters.Clear()
        oAdap.Dispose()
        oCon.Close()
        Return vResp
    End Function
    ''' <summary>
    ''' Field initializers run first, so lcl_connectionstring already holds sConexion. Only when
    ''' that is empty is a string built from the Data Source and Provider fields.
    ''' </summary>
    Public Sub New()
        Dim Con As New System.Data.OleDb.OleDbConnectionStringBuilder
        Con.DataSource = lcl_DireccionDatos
        Con.Provider = lcl_ProveedorDeDatos
        If lcl_connectionstring = "" Then lcl_connectionstring = Con.ConnectionString
        oCon.ConnectionString = lcl_connectionstring
    End Sub
    ''' <summary>
    ''' Reloads Datos from MAEDDO for CodigoProducto and Sucursal, up to FechaFinal, with a running
    ''' balance in SALDO.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_connectionstring = lcl_connectionstring & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_connectionstring
        End If
        ' The batch copies matching lines into a table variable and sets MOVIMIENTO by TIDO:
        ' negated CAPRAD1 or CAPRCO1 for the types listed, CAPRAD1 for FCC, and CAPRCO1 otherwise.
        ' A cursor then walks the lines in FECHA, IDMAEDDO order, adding each MOVIMIENTO to a
        ' running total that is written to SALDO. Movements +10, -3, -7 give SALDO 10, 7, 0.
        ' FechaFinal is inlined as an ODBC date literal, and FechaInicial is not used here.
        Dim dAdap As New SqlClient.SqlDataAdapter("DECLARE @CODIGO NVARCHAR(15) = @pCODIGO DECLARE @BODEGA NVARCHAR(2) = @pBODEGA DECLARE @TABLA TABLE (IDMAEDDO INT,TIPO NVARCHAR(3),NUMERO NVARCHAR(10),CODIGO NVARCHAR(15),CANTIDAD FLOAT,ENTREGADA FLOAT,COMPROMETIDA FLOAT,FECHA DATE,MOVIMIENTO FLOAT,SALDO FLOAT) DECLARE @FECHAS DATE={d '" & lcl_FechaFinal.Year.ToString & "-" & Format(lcl_FechaFinal.Month, "00") & "-" & Format(lcl_FechaFinal.Day, "00") & "'} INSERT INTO @TABLA SELECT IDMAEDDO AS IDMAEDDO,TIDO AS TIPO, NUDO AS NUMERO, KOPRCT AS CODIGO, CAPRCO1 AS CANTIDAD,CAPRAD1 AS ENTREGADA,CAPREX1 AS COMPROMETIDA, FEEMLI AS FECHA, MOVIMIENTO = ( SELECT CASE TIDO  WHEN 'BLV' THEN CAPRAD1*-1 WHEN 'FCV' THEN CAPRAD1*-1 WHEN 'GDV' THEN CAPRCO1*-1 WHEN 'GDI' THEN CAPRCO1*-1 WHEN 'GTI' THEN CAPRCO1*-1 WHEN 'FCC' THEN CAPRAD1 * 1 ELSE CAPRCO1 END ), 0 AS SALDO FROM MAEDDO WHERE FEEMLI <= @FECHAS AND (TIDO IN ('BLV', 'FCV', 'NCV', 'GDV','FCC', 'GDI', 'GRC','GRI','GTI')) AND (KOPRCT = @CODIGO) AND MAEDDO.SULIDO = @BODEGA DECLARE @ULT INT=(SELECT COUNT(*) FROM @TABLA), @CONT INT=0,@TSALDO FLOAT=0,@UID INT SET @UID=(SELECT TOP 1 IDMAEDDO FROM @TABLA ORDER BY FECHA,IDMAEDDO) DECLARE @IDMAEDDO INT,@TIPO NVARCHAR(3),@NUMERO NVARCHAR(10),@COD NVARCHAR,@CANTIDAD FLOAT,@ENTREGADA FLOAT,@COMPROMETIDA FLOAT,@FECHA DATE,@MOVIMIENTO FLOAT,@SALDO FLOAT DECLARE MICURSOR CURSOR 	FOR SELECT * FROM @TABLA ORDER BY FECHA,IDMAEDDO OPEN MICURSOR FETCH MICURSOR INTO @IDMAEDDO, @TIPO,@NUMERO,@COD,@CANTIDAD,@ENTREGADA,@COMPROMETIDA,@FECHA,@MOVIMIENTO,@SALDO WHILE @@FETCH_STATUS=0 BEGIN 	SET @TSALDO+=@MOVIMIENTO 	UPDATE @TABLA SET SALDO=@TSALDO WHERE IDMAEDDO=@IDMAEDDO 	FETCH MICURSOR INTO @IDMAEDDO, @TIPO,@NUMERO,@COD,@CANTIDAD,@ENTREGADA,@COMPROMETIDA,@FECHA,@MOVIMIENTO,@SALDO END CLOSE MICURSOR DEALLOCATE MICURSOR SELECT * FROM @TABLA ORDER BY FECHA,IDMAEDDO ", oCon)
        ' Code and branch go in as parameters, with Nothing sent as an empty string.
        dAdap.SelectCommand.Parameters.AddWithValue("@pCODIGO", If(lcl_CodigoProducto, ""))
        dAdap.SelectCommand.Parameters.AddWithValue("@pBODEGA", If(lcl_Sucursal, ""))
        Datos.Clear()
        ' Fill opens and closes oCon itself when it is closed. Its return value becomes the stored
        ' count.
        lcl_CantidadRegistros = dAdap.Fill(Datos)
        dAdap.Dispose()
        oCon.Close()
        ' The index moves to 0, but CargaDatos is not called and BOF/EOF are not reset. The fields
        ' therefore keep their previous values until Indice is set or a Move method runs.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    ''' <summary>
    ''' Call this after EjecutaQry or any other direct change to Datos so the Indice bound matches
    ''' the table.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    ''' <summary>
    ''' Swaps the culture's decimal separator for '.', so numbers built into SQL text or DataTable
    ''' filters read correctly in any locale.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim vResp As String = ""
        Dim vDecimal As String
        vDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If vDecimal <> "." Then
            vResp = Replace(vOriginal, vDecimal, ".")
        Else
            vResp = vOriginal
        End If
        Return vResp
    End Function

    ''' <summary>
    ''' The Single is turned into text by VB's implicit conversion before the swap. With ',' as the
    ''' separator, 1,5 becomes 1.5.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim vResp As String = ""
        Dim vDecimal As String
        vDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If vDecimal <> "." Then
            vResp = vOriginal
            vResp = Replace(vResp, vDecimal, ".")
        Else
            vResp = vOriginal
        End If
        Return vResp
    End Function

    ''' <summary>
    ''' Used by Guardar and by the Double overload of Buscar. In a ',' culture, 1234,75 becomes
    ''' 1234.75.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim vResp As String = ""
        Dim vDecimal As String
        vDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If vDecimal <> "." Then
            vResp = vOriginal
            vResp = Replace(vResp, vDecimal, ".")
        Else
            vResp = vOriginal
        End If
        Return vResp
    End Function

End Class
