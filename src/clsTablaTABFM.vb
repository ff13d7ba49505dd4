' Keeps every row of table TABFM in the DataTable Datos and moves a cursor over them. The KOFM and
' NOKOFM columns of the current row are copied into two fields, which callers read and edit
' through properties. Agregar, Guardar and Eliminar send those two fields as SQL parameters over
' the shared SqlConnection, then apply the same change to Datos. The usual order is: set the
' connection, call RecargaDatosTabla, move or search to load a row, edit the properties, then
' save. ParametrosConexion is added to the connection string once, by the next RecargaDatosTabla
' or EjecutaQry.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class clsTablaTABFM
    ''' <summary>
    ''' The field initializer runs before the constructor body, so New keeps this value and builds a
    ''' string from provider and data source only if this one is empty.
    ''' </summary>
    Private lcl_ConnectionString As String = ModuloGeneral.sConexion 'Propiedad que almacena la conexión
    Private lcl_Tabla As String = "TABFM" 'Propiedad que almacena el nombre de la tabla
    Private lcl_DireccionDatos As String = "" 'Propiedad que almacena la dirección del archivo de datos
    Private lcl_ParametrosConexion As String 'Propiedad que almacena los parámetros de conexión
    Private lcl_ProveedorDeDatos As String = "string de conexion" 'Propiedad que almacena el proveedor de datos
    ''' <summary>
    ''' -1 means no current row. RecargaDatosTabla resets it to 0 or -1, and the Move methods keep
    ''' it between 0 and Count-1.
    ''' </summary>
    Private lcl_Indice As Integer = -1 'Propiedad que almacena el punto o registro actual
    Private lcl_Total As Integer 'Propiedad que almacena el último valor del indice
    ''' <summary>
    ''' Only RecargaDatosTabla (from Fill's row count) and CuentaRegistros set this. Agregar and
    ''' Eliminar leave it as it was, and the Indice setter checks against it.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer 'Propiedad que almacena la cantidad de registros
    ''' <summary>
    ''' BOF and EOF are set only by the Move methods; searches and loads leave them as they are.
    ''' </summary>
    Private lcl_BOF As Boolean 'Indica que llegamos al principio
    Private lcl_EOF As Boolean 'Indica que llegamos al final
    Private lcl_CampoClave As String = "KOFM"
    ''' <summary>
    ''' Buffer for the current row. CargaDatos and Buscar fill it, and Agregar, Guardar and Eliminar
    ''' read it.
    ''' </summary>
    Private lcl_KOFM As String
    Private lcl_NOKOFM As String
    ''' <summary>
    ''' Shared cache. RecargaDatosTabla fills it, a "select" through EjecutaQry replaces its rows,
    ''' and the write methods apply their changes to it.
    ''' </summary>
    Public Datos As DataTable = New DataTable
    ''' <summary>
    ''' Every method that talks to the database opens and closes this one connection, so calls must
    ''' not overlap.
    ''' </summary>
    Public oCon As New SqlConnection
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
    ''' Clears the buffer so the caller can fill it before Agregar. lcl_Indice stays the same, so
    ''' Cancelar can reload the previous row.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' If lcl_Indice is -1 or past the end, CargaDatos loads nothing and both fields stay empty.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return Me.Datos.Rows.Count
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
    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal sIndice As Integer)
            ' Only values above lcl_CantidadRegistros are refused. With 5 rows, Indice = 5 is
            ' stored, and CargaDatos then leaves the fields blank because 5 is not a valid row.
            If sIndice > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = sIndice
            CargaDatos(sIndice)
        End Set
    End Property
    ''' <summary>
    ''' Clears first, so an out-of-range index leaves empty strings and never stale values. DBNull
    ''' becomes "". The cursor does not move.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' Or evaluates every comparison, but Rows(vIndice) is only read after this check has
        ' passed.
        If Me.Datos.Rows.Count = 0 Or vIndice >= Me.Datos.Rows.Count Or vIndice < 0 Then Exit Sub
        lcl_KOFM = IIf(IsDBNull(Me.Datos.Rows(vIndice).Item("KOFM")), "", Me.Datos.Rows(vIndice).Item("KOFM"))
        lcl_NOKOFM = IIf(IsDBNull(Me.Datos.Rows(vIndice).Item("NOKOFM")), "", Me.Datos.Rows(vIndice).Item("NOKOFM"))
    End Sub
    Public Sub MoveNext()
        ' On the last row, EOF is set and the index does not change. With 3 rows at index 2, the
        ' index stays 2. An empty table at -1 also lands here, because -1 >= -1.
        If lcl_Indice >= Me.Datos.Rows.Count - 1 Then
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
        ' At 0, or at -1, the method sets BOF and returns without reloading, so the buffer keeps
        ' what it had.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice -= 1
        End If
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveLast()
        ' With no rows both flags are set and lcl_Indice is left as it was.
        If Me.Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = Me.Datos.Rows.Count - 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        ' Same empty-table handling as MoveLast.
        If Me.Datos.Rows.Count = 0 Then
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
    ''' Only the two buffered column values are cleared; the cursor and the flags are kept.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_KOFM = ""
        lcl_NOKOFM = ""
    End Sub
    Public Property KOFM() As String
        Get
            Return lcl_KOFM
        End Get
        Set(ByVal value As String)
            lcl_KOFM = value
        End Set
    End Property

    Public Property NOKOFM() As String
        Get
            Return lcl_NOKOFM
        End Get
        Set(ByVal value As String)
            lcl_NOKOFM = value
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
        Set(ByVal ConnString As String)
            lcl_ConnectionString = ConnString
            ' Provider and Data Source are read out of the string and kept. The ProveedorDeDatos
            ' and DireccionDatos setters rebuild the whole connection string from Data Source
            ' only, so any other keys are dropped.
            Dim oConStrBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder(ConnString)
            lcl_ProveedorDeDatos = oConStrBuilder.Provider
            lcl_DireccionDatos = oConStrBuilder.DataSource
            oCon.ConnectionString = ConnString
        End Set
    End Property
    Public ReadOnly Property Tabla() As String
        Get
            Return lcl_Tabla
        End Get
    End Property
    ''' <summary>
    ''' The provider is stored in its field. The rebuilt connection string only carries Data Source,
    ''' taken from lcl_DireccionDatos.
    ''' </summary>
    Public Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal sProveedor As String)
            Dim oConStrBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder()
            lcl_ProveedorDeDatos = sProveedor
            oConStrBuilder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = oConStrBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the connection string from this path only and applies it to oCon at once.
    ''' </summary>
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal sDireccion As String)
            Dim oConStrBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder()
            lcl_DireccionDatos = sDireccion
            oConStrBuilder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = oConStrBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' The next RecargaDatosTabla or EjecutaQry appends this text to the connection string once and
    ''' then clears it.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal Parametros As String)
            lcl_ParametrosConexion = Parametros
        End Set
    End Property

    ''' <summary>
    ''' Returns the number of rows whose KOFM matches and loads the first match into the buffer.
    ''' lcl_Indice is not moved, so with the cursor at 1 and a match at row 4, MoveNext goes to row
    ''' 2.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim oResultado As DataRow()
        Dim iCantidadFilas As Integer = 0
        ' The key is placed inside single quotes of a DataTable filter expression, so its single
        ' quotes are doubled.
        oResultado = Me.Datos.Select("KOFM = '" & Replace(sValorClave, "'", "''") & "'")
        iCantidadFilas = oResultado.Count
        If iCantidadFilas > 0 Then CargaDatos(Datos.Rows.IndexOf(oResultado(0)))
        Return iCantidadFilas
    End Function
    ''' <summary>
    ''' The field name is wrapped in brackets so names with spaces parse. The value is compared as
    ''' quoted text.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim oResultado As DataRow()
        Dim iCantidadFilas As Integer = 0
        oResultado = Me.Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        iCantidadFilas = oResultado.Count
        If iCantidadFilas > 0 Then CargaDatos(Datos.Rows.IndexOf(oResultado(0)))
        Return iCantidadFilas
    End Function
    ''' <summary>
    ''' The number is written unquoted into the filter, so sCampo must name a numeric column.
    ''' </summary>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim oResultado As DataRow()
        Dim iCantidadFilas As Integer = 0
        oResultado = Me.Datos.Select("[" & sCampo & "] = " & iValorClave)
        iCantidadFilas = oResultado.Count
        If iCantidadFilas > 0 Then CargaDatos(Datos.Rows.IndexOf(oResultado(0)))
        Return iCantidadFilas
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim oResultado As DataRow()
        Dim iCantidadFilas As Integer = 0
        oResultado = Me.Datos.Select("[" & sCampo & "] = " & lValorClave)
        iCantidadFilas = oResultado.Count
        If iCantidadFilas > 0 Then CargaDatos(Datos.Rows.IndexOf(oResultado(0)))
        Return iCantidadFilas
    End Function
    ''' <summary>
    ''' CorrigeDecimal turns a comma separator into a dot so the filter parses. For example, 3,5
    ''' becomes 3.5.
    ''' </summary>
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim oResultado As DataRow()
        Dim iCantidadFilas As Integer = 0
        oResultado = Me.Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        iCantidadFilas = oResultado.Count
        If iCantidadFilas > 0 Then CargaDatos(Datos.Rows.IndexOf(oResultado(0)))
        Return iCantidadFilas
    End Function
    ''' <summary>
    ''' Returns the first column of the last cached row plus one, or 0 when the table is empty. It
    ''' needs that column to be numeric.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim vIndiceNuevo As Integer = 0

        If Me.Datos.Rows.Count = 0 Then
            vIndiceNuevo = 0
        Else
            vIndiceNuevo = Me.Datos.Rows(Me.Datos.Rows.Count - 1).Item(0) + 1 'Se incrementa por uno para obtener el siguiente indice
        End If
        Return vIndiceNuevo
    End Function
    ''' <summary>
    ''' Inserts the buffered pair. A buffer holding Nothing is sent as "". Returns the affected row
    ''' count. On an error it shows a message box and returns 0, and Datos is not changed.
    ''' </summary>
    Public Function Agregar() As Integer
        ' This call is outside the Try, so a failure to open the connection reaches the caller.
        oCon.Open()
        Dim odtaTablas As New SqlDataAdapter("", oCon)
        Dim iResultadoConsulta As Integer

        odtaTablas.InsertCommand = New System.Data.SqlClient.SqlCommand("INSERT INTO TABFM " & _
                                                                      "(KOFM,NOKOFM)" & _
                                                                      "VALUES(@KOFM,@NOKOFM)", oCon)
        odtaTablas.InsertCommand.Parameters.AddWithValue("@KOFM", If(lcl_KOFM, ""))
        odtaTablas.InsertCommand.Parameters.AddWithValue("@NOKOFM", If(lcl_NOKOFM, ""))
        Dim r As DataRow
        Try
            iResultadoConsulta = odtaTablas.InsertCommand.ExecuteNonQuery 'Determinar si es Ejecución de Consulta o comando
        Catch ex As Exception
            MsgBox(ex.Message)
            iResultadoConsulta = 0
        End Try
        odtaTablas.Dispose()
        oCon.Close()
        If iResultadoConsulta = 0 Then Return iResultadoConsulta

        ' With an empty cache, the method reloads from the database and moves first, so Datos gets
        ' its schema. lcl_Nuevo is only cleared in the other branch.
        If Me.Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        Else
            ' The new cached row is added with the Added state, because AcceptChanges is not
            ' called here.
            r = Me.Datos.NewRow
            r.BeginEdit()
            r.Item("KOFM") = lcl_KOFM
            r.Item("NOKOFM") = lcl_NOKOFM

            r.EndEdit()
            Me.Datos.Rows.Add(r)
            lcl_Nuevo = False
        End If
        Return iResultadoConsulta
    End Function
    Public Function Guardar() As Integer

        Dim iResultadoConsulta As Integer
        oCon.Open()
        Dim odtaTablas As New SqlDataAdapter("", oCon)
        Dim vDatosFila As DataRow()

        odtaTablas.UpdateCommand = _
            New SqlCommand( _
                "UPDATE TABFM " & _
                "SET TABFM.KOFM = @KOFM, " & _
                "TABFM.NOKOFM = @NOKOFM " & _
            "WHERE TABFM.KOFM = @KOFM", _
        oCon)
        odtaTablas.UpdateCommand.Parameters.AddWithValue("@KOFM", If(lcl_KOFM, ""))
        odtaTablas.UpdateCommand.Parameters.AddWithValue("@NOKOFM", If(lcl_NOKOFM, ""))
        Try
            iResultadoConsulta = odtaTablas.UpdateCommand.ExecuteNonQuery 'Determinar si es Ejecución de Consulta o comando
        Catch ex As Exception
            MsgBox(ex.Message)
            iResultadoConsulta = 0
        End Try
        odtaTablas.Dispose()
        oCon.Close()
        If iResultadoConsulta = 0 Then Return iResultadoConsulta

        ' The cached row with the same key is updated and accepted so it stays Unchanged. If the
        ' key is not in Datos, only the database was changed.
        vDatosFila = Me.Datos.Select("KOFM = '" & Replace(lcl_KOFM, "'", "''") & "'")
        If vDatosFila.Length = 0 Then Return iResultadoConsulta
        vDatosFila(0).BeginEdit()
        vDatosFila(0).Item("KOFM") = lcl_KOFM
        vDatosFila(0).Item("NOKOFM") = lcl_NOKOFM
        vDatosFila(0).EndEdit()
        vDatosFila(0).AcceptChanges()

        Return iResultadoConsulta
    End Function

    ''' <summary>
    ''' Deletes the row whose key equals lcl_KOFM. The buffer and lcl_Indice are not touched, so
    ''' after removal the index points at the next row, or past the end.
    ''' </summary>
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim odtaTablas As New SqlDataAdapter("", oCon)
        Dim vDatosFila As DataRow()
        Dim iResultadoConsulta As Integer

        odtaTablas.DeleteCommand = New SqlCommand("DELETE FROM TABFM WHERE KOFM = @KOFM", oCon)
        odtaTablas.DeleteCommand.Parameters.AddWithValue("@KOFM", If(lcl_KOFM, ""))

        Try
            iResultadoConsulta = odtaTablas.DeleteCommand.ExecuteNonQuery 'Determinar si es Ejecución de Consulta o comando
        Catch ex As Exception
            MsgBox(ex.Message)
            iResultadoConsulta = 0
        End Try

        ' The cached row is removed by the same key, only when the DELETE affected rows.
        vDatosFila = Me.Datos.Select("KOFM = '" & Replace(lcl_KOFM, "'", "''") & "'")
        If iResultadoConsulta > 0 AndAlso vDatosFila.Length > 0 Then Me.Datos.Rows.Remove(vDatosFila(0))
        odtaTablas.Dispose()
        oCon.Close()
        Return iResultadoConsulta
    End Function
    ''' <summary>
    ''' Picks the action from the first six characters in lower case. " select", with a leading
    ''' space, matches no case and returns 0. A select returns the rows filled; the other commands
    ''' return the rows affected.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim iResultadoConsulta As Integer = 0
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim odtaTablas As New SqlDataAdapter("", oCon)
        Dim s As String
        s = LCase(Microsoft.VisualBasic.Left(StringQry, 6))
        Select Case s
            Case "select"
                ' Building the adapter with command text "" creates its SelectCommand, which is
                ' why CommandText can be set here.
                odtaTablas.SelectCommand.CommandText = StringQry
                ' Rows are removed but the columns stay. The cursor and buffer are not reset, so
                ' call a Move method after this.
                Me.Datos.Rows.Clear()
                Try
                    iResultadoConsulta = odtaTablas.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                odtaTablas.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    iResultadoConsulta = odtaTablas.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                odtaTablas.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    iResultadoConsulta = odtaTablas.UpdateCommand.ExecuteNonQuery 'Determinar si es Ejecución de Consulta o comando
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                odtaTablas.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    iResultadoConsulta = odtaTablas.DeleteCommand.ExecuteNonQuery 'Determinar si es Ejecución de Consulta o comando
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        odtaTablas.Dispose()
        oCon.Close()
        Return iResultadoConsulta
    End Function
    ''' <summary>
    ''' Applies the chosen connection string to oCon; no data is loaded here.
    ''' </summary>
    Public Sub New()
        Dim oConStrBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder()
        oConStrBuilder.DataSource = lcl_DireccionDatos
        oConStrBuilder.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oConStrBuilder.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString

    End Sub
    ''' <summary>
    ''' Fill opens and closes the connection itself when it is closed. Sets the count and cursor but
    ''' loads no row into the buffer, so call MoveFirst or CargaDatos next.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        Dim odtaTablas As SqlDataAdapter
        odtaTablas = New SqlDataAdapter("SELECT * FROM TABFM", oCon)
        ' Clear removes rows only, and Fill then merges them back into the existing columns.
        Me.Datos.Clear()
        lcl_CantidadRegistros = odtaTablas.Fill(Me.Datos)
        odtaTablas.Dispose()
        oCon.Close()
        If Me.Datos.Rows.Count > 0 Then lcl_Indice = 0 Else lcl_Indice = -1
    End Sub
    ''' <summary>
    ''' Lets callers resync the count after Agregar or Eliminar change Datos.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Me.Datos.Rows.Count
    End Sub
    ''' <summary>
    ''' Replaces the culture's decimal separator with a dot, because DataTable filter expressions
    ''' use a dot.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim vFormateado As String = ""
        Dim SepDec As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        'FORMATEO EL NUMERO SEGUN LA CONSULTA
        If SepDec <> "." Then

            vFormateado = Replace(vOriginal, SepDec, ".")
        Else
            vFormateado = vOriginal
        End If
        Return vFormateado
    End Function
    ''' <summary>
    ''' Assigning the number to a String formats it with the current culture first. In a culture
    ''' that uses a comma, 1234.5 becomes "1234,5" and then "1234.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim vFormateado As String = ""
        Dim SepDec As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        'FORMATEO EL NUMERO SEGUN LA CONSULTA
        If SepDec <> "." Then
            vFormateado = vOriginal
            vFormateado = Replace(vFormateado, SepDec, ".")
        Else
            vFormateado = vOriginal
        End If
        Return vFormateado
    End Function
    ''' <summary>
    ''' Same conversion as the Single overload; the Double search overload uses this one.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim vFormateado As String = ""
        Dim SepDec As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        'FORMATEO EL NUMERO SEGUN LA CONSULTA
        If SepDec <> "." Then
            vFormateado = vOriginal
            vFormateado = Replace(vFormateado, SepDec, ".")
        Else
            vFormateado = vOriginal
        End If
        Return vFormateado
    End Function
End Class
