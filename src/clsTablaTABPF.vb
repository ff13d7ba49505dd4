' Keeps the rows of table TABPF in the DataTable Datos and exposes one current row through three
' fields, with SQL Server commands that write changes back. RecargaDatosTabla or a "select" passed
' to EjecutaQry fills Datos. The Move methods and Indice pick a row, and CargaDatos copies its
' columns into the fields. Buscar copies the first filtered match into the fields. Agregar,
' Guardar and Eliminar send the fields as parameters and then mirror a successful change into
' Datos. Every database method opens and closes the shared oCon, so it must be closed when one of
' them is called.
Option Explicit On
Imports System.Data.SqlClient

Public Class clsTablaTABPF

    'Variables locales para cada propiedad
    Private lcl_ConnectionString As String = ModuloGeneral.sConexion
    Private lcl_Tabla As String = "TABPF"
    ''' <summary>
    ''' Used together with lcl_ProveedorDeDatos to build a connection string in New, but only when
    ''' lcl_ConnectionString starts empty.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = "string de conexion"
    ''' <summary>
    ''' Appended as-is to the connection string by EjecutaQry or RecargaDatosTabla, then cleared. It
    ''' must carry its own leading ";" unless the string already ends with one.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' -1 means no current row. CargaDatos treats any out-of-range index by leaving the fields
    ''' empty.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    ''' <summary>
    ''' Only RecargaDatosTabla and CuentaRegistros refresh this, so after Agregar, Eliminar or
    ''' EjecutaQry it can differ from Count, which reads Datos live.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    Private lcl_CampoClave As String = "KOPF"
    ''' <summary>
    ''' Filled from SELECT *, so it holds every column. Agregar, Guardar and Eliminar reach the
    ''' three mapped columns here by name.
    ''' </summary>
    Public Datos As New DataTable
    Public oCon As New System.Data.SqlClient.SqlConnection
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
    ''' The index is not moved, so Cancelar can reload the row that was current before the blank
    ''' record began.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
        ' Datos keeps its rows, and the fields are reloaded from the current row.
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Count = Datos.Rows.Count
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
    ''' <summary>
    ''' Negative values and a value equal to the count pass the check and are stored. CargaDatos
    ''' then just clears the fields. With 5 rows loaded, Indice = 5 is stored with empty fields,
    ''' while Indice = 6 is ignored.
    ''' </summary>
    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal Value As Integer)
            If Value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = Value
            CargaDatos(Value)
        End Set
    End Property
    ''' <summary>
    ''' Fields are cleared first, so an empty table or a bad index leaves them as "". This does not
    ''' touch lcl_Indice, BOF or EOF.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        Call LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        Else
            ' DBNull becomes "". Other values go into String fields by implicit conversion.
            lcl_KOFM = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFM")), "", Datos.Rows(vIndice).Item("KOFM"))
            lcl_KOPF = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOPF")), "", Datos.Rows(vIndice).Item("KOPF"))
            lcl_NOKOPF = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOPF")), "", Datos.Rows(vIndice).Item("NOKOPF"))
        End If
    End Sub
    ''' <summary>
    ''' With the index already on the last row (or at -1 with an empty table, since -1 &gt;= -1),
    ''' only EOF is set, and the index and fields stay as they are. For example, with 3 rows at
    ''' index 2 the index stays 2.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= (Datos.Rows.Count - 1) Then
            lcl_BOF = False
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice += 1
            Call CargaDatos(lcl_Indice)
        End If
    End Sub
    ''' <summary>
    ''' At index 0 or -1 only BOF is set, and nothing is reloaded.
    ''' </summary>
    Public Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice -= 1
            Call CargaDatos(lcl_Indice)
        End If
    End Sub
    ''' <summary>
    ''' On an empty table both flags are raised and lcl_Indice is left unchanged.
    ''' </summary>
    Public Sub MoveLast()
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
    ''' Sets "" rather than Nothing. Agregar, Guardar and Eliminar still map Nothing to "" for
    ''' fields set to Nothing through the properties.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_KOFM = ""
        lcl_KOPF = ""
        lcl_NOKOPF = ""
    End Sub
    'Campos de la Tabla 
    Private lcl_KOFM As String
    Public Property KOFM() As String
        Get
            Return lcl_KOFM
        End Get
        Set(ByVal Value As String)
            lcl_KOFM = Value
        End Set
    End Property
    Private lcl_KOPF As String
    Public Property KOPF() As String
        Get
            Return lcl_KOPF
        End Get
        Set(ByVal Value As String)
            lcl_KOPF = Value
        End Set
    End Property
    Private lcl_NOKOPF As String
    Public Property NOKOPF() As String
        Get
            Return lcl_NOKOPF
        End Get
        Set(ByVal Value As String)
            lcl_NOKOPF = Value
        End Set
    End Property

    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property
    ''' <summary>
    ''' The value is stored before the OleDb builder parses it. If parsing throws,
    ''' lcl_ConnectionString has changed while oCon keeps its old string.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal Value As String)
            lcl_ConnectionString = Value
            Dim conStringRead As New System.Data.OleDb.OleDbConnectionStringBuilder(Value)
            lcl_ProveedorDeDatos = conStringRead.Provider
            lcl_DireccionDatos = conStringRead.DataSource
            oCon.ConnectionString = Value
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
        Set(ByVal Value As String)
            lcl_ProveedorDeDatos = Value
            ' The string is rebuilt from only the data source, so any other keywords
            ' in the previous connection string are dropped.
            Dim builder As New System.Data.OleDb.OleDbConnectionStringBuilder
            builder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = builder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal Value As String)
            lcl_DireccionDatos = Value
            ' The string is rebuilt from only the data source, so any other keywords
            ' in the previous connection string are dropped.
            Dim builder As New SqlConnectionStringBuilder
            builder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = builder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' Stored only. It takes effect the next time EjecutaQry or RecargaDatosTabla runs.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal Value As String)
            lcl_ParametrosConexion = Value
        End Set
    End Property

    ' métodos -------------------------------------------------------
    Public Function Buscar(ByVal sValorClave As String) As Integer
        ' Busca el primer registro que cumple con el valor de busqueda
        ' para la clave primaria
        Dim Filas() As DataRow
        Dim lCantidad As Integer

        ' Single quotes are doubled, so a value a'b becomes KOPF = 'a''b'. It returns how many
        ' rows match and loads the first, but lcl_Indice is not set to it, so a later MoveNext
        ' starts from the old index.
        Filas = Datos.Select("KOPF = '" & Replace(sValorClave, "'", "''") & "'")
        lCantidad = Filas.Count
        If lCantidad > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Filas(0)))
        End If
        Return lCantidad
    End Function

    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        ' Busca el primer registro que cumple con el valor de busqueda
        ' en el campo solicitado
        Dim Filas() As DataRow
        Dim lCantidad As Integer

        ' Brackets let a column name with spaces be used. The value is compared as a quoted string
        ' literal.
        Filas = Datos.Select("[" & sCampo & "] = " & "'" & Replace(sValorClave, "'", "''") & "'")
        lCantidad = Filas.Count
        If lCantidad > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Filas(0)))
        End If
        Return lCantidad
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        ' Busca el primer registro que cumple con el valor de busqueda
        ' en el campo solicitado
        Dim Filas() As DataRow
        Dim lCantidad As Integer

        ' The integer is concatenated without quotes, so it is compared as a numeric literal.
        Filas = Datos.Select("[" & sCampo & "] = " & iValorClave)
        lCantidad = Filas.Count
        If lCantidad > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Filas(0)))
        End If
        Return lCantidad
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        ' Busca el primer registro que cumple con el valor de busqueda
        ' en el campo solicitado
        Dim Filas() As DataRow
        Dim lCantidad As Integer

        ' Same as the Integer overload, for Long values.
        Filas = Datos.Select("[" & sCampo & "] = " & lValorClave)
        lCantidad = Filas.Count
        If lCantidad > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Filas(0)))
        End If
        Return lCantidad
    End Function


    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        ' Busca el primer registro que cumple con el valor de busqueda
        ' en el campo solicitado
        Dim Filas() As DataRow
        Dim lCantidad As Integer

        ' The filter syntax needs "." as the decimal separator. In a culture that uses "," the
        ' value 2.5 prints as "2,5", and CorrigeDecimal turns that into "2.5".
        Filas = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        lCantidad = Filas.Count
        If lCantidad > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Filas(0)))
        End If
        Return lCantidad
    End Function
    ''' <summary>
    ''' Takes the first column of the last row plus one, or 0 when Datos is empty. For example, 41
    ''' in the last row gives 42. It relies on that column converting to a number.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim lIndice As Integer = 0
        If Datos.Rows.Count = 0 Then
            lIndice = 0
        Else
            lIndice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If
        Return lIndice
    End Function
    ''' <summary>
    ''' Inserts the three fields and returns the rows affected. On an exception it shows the message
    ''' and returns 0, and Datos is left untouched.
    ''' </summary>
    Public Function Agregar() As Integer
        oCon.Open()
        ' The adapter only carries the command. The insert runs directly through ExecuteNonQuery
        ' on the open connection.
        Dim oCmd As New SqlDataAdapter("", oCon)
        oCmd.InsertCommand = New SqlCommand("INSERT INTO TABPF " _
        & "(KOFM,KOPF,NOKOPF)" _
        & "VALUES(" _
        & "@KOFM" _
        & ",@KOPF" _
        & ",@NOKOPF" _
        & ")", oCon)
        ' If(x, "") sends "" when a field is Nothing.
        oCmd.InsertCommand.Parameters.AddWithValue("@KOFM", If(lcl_KOFM, ""))
        oCmd.InsertCommand.Parameters.AddWithValue("@KOPF", If(lcl_KOPF, ""))
        oCmd.InsertCommand.Parameters.AddWithValue("@NOKOPF", If(lcl_NOKOPF, ""))
        Dim i As Integer
        Try
            i = oCmd.InsertCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            i = 0
        End Try
        oCmd.Dispose()
        ' The connection is closed before the early return, so a failed insert leaves oCon closed
        ' for the next call.
        oCon.Close()
        If i = 0 Then
            Return i
        End If
        ' With an empty cache the whole table is reloaded and moved to its first row. Otherwise
        ' only the new row is appended, with unmapped columns left at their defaults.
        If Datos.Rows.Count = 0 Then
            Call Me.RecargaDatosTabla()
            Me.MoveFirst()
        Else
            Dim oRow As DataRow
            oRow = Datos.NewRow
            oRow.BeginEdit()
            oRow("KOFM") = lcl_KOFM
            oRow("KOPF") = lcl_KOPF
            oRow("NOKOPF") = lcl_NOKOPF

            oRow.EndEdit()
            ' Rows.Add leaves the row in the Added state. lcl_Nuevo is cleared only on this
            ' branch.
            Datos.Rows.Add(oRow)
            lcl_Nuevo = False
        End If
        Return i
    End Function
    Public Function Guardar() As Integer
        oCon.Open()

        Dim oCmd As New SqlDataAdapter("", oCon)
        oCmd.UpdateCommand = New SqlCommand("UPDATE TABPF " _
             & "SET TABPF.KOFM = @KOFM" _
             & ", TABPF.KOPF = @KOPF" _
             & ", TABPF.NOKOPF = @NOKOPF" _
             & " WHERE TABPF.KOPF = @KOPF", oCon)
        oCmd.UpdateCommand.Parameters.AddWithValue("@KOFM", If(lcl_KOFM, ""))
        oCmd.UpdateCommand.Parameters.AddWithValue("@KOPF", If(lcl_KOPF, ""))
        oCmd.UpdateCommand.Parameters.AddWithValue("@NOKOPF", If(lcl_NOKOPF, ""))
        Dim i As Integer
        Try
            i = oCmd.UpdateCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            i = 0
        End Try
        oCmd.Dispose()
        oCon.Close()
        ' Zero rows or an exception (also 0) leaves Datos as it was.
        If i = 0 Then Return i
        'Actualizamos la Tabla (Datos) asociada
        Dim Filas() As DataRow

        ' Expects a row with this KOPF already loaded in Datos; with none, Datos is left as it
        ' is after the database write has already run.
        Filas = Datos.Select("KOPF = '" & Replace(lcl_KOPF, "'", "''") & "'")
        If Filas.Length = 0 Then Return i
        Filas(0).BeginEdit()
        Filas(0)("KOFM") = lcl_KOFM
        Filas(0)("KOPF") = lcl_KOPF
        Filas(0)("NOKOPF") = lcl_NOKOPF
        Filas(0).EndEdit()
        ' AcceptChanges marks the cached row Unchanged, since the database already holds these
        ' values.
        Filas(0).AcceptChanges()


        'Buscamos en la Tabla el Registro, y Actualizamos los valores (Columnas)
        Return i
    End Function
    ''' <summary>
    ''' The delete uses the current KOPF field. The fields and lcl_Indice stay as they were, so
    ''' after deleting the last of 3 rows at index 2 the index points past the end.
    ''' </summary>
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim oCmd As New SqlDataAdapter("", oCon)
        oCmd.DeleteCommand = New SqlCommand("DELETE FROM TABPF " _
        & "WHERE KOPF = @KOPF", oCon)
        oCmd.DeleteCommand.Parameters.AddWithValue("@KOPF", If(lcl_KOPF, ""))
        Dim i As Integer
        Try
            i = oCmd.DeleteCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            i = 0
        End Try
        oCmd.Dispose()
        oCon.Close()
        'Actualizamos la Tabla (Datos) asociada
        Dim Filas() As DataRow
        ' The cached row is removed only when the delete hit rows and the code is present in
        ' Datos.
        Filas = Datos.Select("KOPF = '" & Replace(lcl_KOPF, "'", "''") & "'")
        If i > 0 AndAlso Filas.Length > 0 Then Datos.Rows.Remove(Filas(0))


        Return i
    End Function

    ''' <summary>
    ''' Chooses the command by the first six letters in lower case. Anything else, such as a leading
    ''' space or "exec", runs nothing and returns 0, though the connection is still opened and
    ''' closed.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim oCmd As SqlDataAdapter
        Dim i As Integer = 0
        ' Cleared after appending so repeated calls do not add the parameters twice.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        oCmd = New SqlDataAdapter("", oCon)
        Dim qry As String
        ' Left returns the whole string when it is shorter than 6, so "sel" matches no case.
        qry = LCase(Left(StringQry, 6))
        Select Case qry
            'Casi todas las instrucciones (select, insert, delete, update)
            Case "select"
                oCmd.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the columns, and Fill adds any column the query brings that
                ' Datos lacks. lcl_Indice and the count are not reset here.
                Datos.Rows.Clear()
                Try
                    ' Returns the rows loaded. On error it returns 0 and Datos stays empty.
                    i = oCmd.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                oCmd.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    i = oCmd.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                oCmd.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    i = oCmd.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                oCmd.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    i = oCmd.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


        End Select
        oCmd.Dispose()
        oCon.Close()
        Return i
    End Function

    ''' <summary>
    ''' The OleDb builder result is used only when the module-level connection string was empty.
    ''' </summary>
    Public Sub New()
        ' crear el objeto de conexión con la base de datos
        Dim builder As New System.Data.OleDb.OleDbConnectionStringBuilder
        builder.DataSource = lcl_DireccionDatos
        builder.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = builder.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Fill opens a closed connection itself and closes it again. Its exceptions are not caught
        ' here and reach the caller.
        Dim oCmd As New SqlDataAdapter("SELECT * FROM TABPF", oCon)
        ' Clear removes rows only, so the columns from earlier fills remain.
        Datos.Clear()
        lcl_CantidadRegistros = oCmd.Fill(Datos)
        oCmd.Dispose()
        oCon.Close()
        ' The index is set, but the fields and BOF/EOF are not loaded. Callers such as Agregar
        ' follow up with MoveFirst.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub
    ''' <summary>
    ''' Brings CantidadRegistros back in line with Datos after changes made without a reload.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
    ''' <summary>
    ''' Replaces every occurrence of the culture's decimal separator with ".". For example, "2,5"
    ''' becomes "2.5" where the separator is ",".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim sDecimal As String
        Dim sValor_Corregido As String = ""
        sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            sValor_Corregido = Replace(vOriginal, sDecimal, ".")
        Else
            sValor_Corregido = vOriginal
        End If
        Return sValor_Corregido
    End Function
    ''' <summary>
    ''' CStr formats with the thread's current culture, which My.Application.Culture also reports,
    ''' so the replaced separator is the one CStr produced.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sDecimal As String
        Dim sValor As String = ""
        Dim sValor_Corregido As String
        sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            sValor = CStr(vOriginal)
            sValor_Corregido = Replace(sValor, sDecimal, ".")
        Else
            sValor_Corregido = CStr(vOriginal)
        End If
        Return sValor_Corregido
    End Function
    ''' <summary>
    ''' This is the overload used by Buscar(Double, String). It works the same way as the Single
    ''' version.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim sDecimal As String
        Dim sValor As String = ""
        Dim sValor_Corregido As String
        sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            sValor = CStr(vOriginal)
            sValor_Corregido = Replace(sValor, sDecimal, ".")

        Else
            sValor_Corregido = CStr(vOriginal)
        End If
        Return sValor_Corregido
    End Function


End Class
