' Keeps an in-memory DataTable copy of the ProveedorAtencion table from an OLE DB source, with a
' Jet provider by default, and runs a cursor over it. Indice points at the current row, and
' CargaDatos copies that row's CODIGO, NOMBRE and RUTSECUNDARIO into fields that the public
' properties read and write. RecargaDatosTabla fills Datos, the Move methods and Buscar
' reposition, and Agregar, Guardar and Eliminar send the field values to the database as
' positional parameters and then mirror the change into Datos. The ConnectionString,
' ProveedorDeDatos and DireccionDatos setters each update oCon's connection string. EjecutaQry
' runs caller-supplied SQL and fills Datos for SELECT statements; write failures are shown with
' MsgBox and reported as zero rows.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.OleDb
#Enable Warning BC42105 ' La función no devuelve un valor en todas las rutas de acceso del código
#Enable Warning BC42105 ' La función no devuelve un valor en todas las rutas de acceso del código
#Enable Warning BC42105 ' La función no devuelve un valor en todas las rutas de acceso del código
Public Class clsTablaProveedorAtencion

    ''' <summary>
    ''' The constructor builds this from provider and data source. EjecutaQry and RecargaDatosTabla
    ''' append ParametrosConexion to it once.
    ''' </summary>
    Private lcl_ConnectionString As String = ""

    Private lcl_Tabla As String = "ProveedorAtencion"
    Private lcl_DireccionDatos As String = sDatosLocales
    Private lcl_ProveedorDeDatos As String = "microsoft.jet.oledb.4.0"
    ''' <summary>
    ''' -1 means there is no current row. RecargaDatosTabla sets it to 0 or -1 depending on whether
    ''' any rows were loaded.
    ''' </summary>
    Private lcl_Indice As Integer = -1 'Indica la posición relativa en el datatable del registro posicionado actualmente
    ''' <summary>
    ''' Only RecargaDatosTabla and CuentaRegistros set this, so rows added by Agregar or removed by
    ''' Eliminar are not counted until CuentaRegistros is called. The Indice setter checks against
    ''' this value, not Datos.Rows.Count.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean 'Boolean que Indica si se llegó al comienzo del Datatable
    Private lcl_EOF As Boolean 'Boolean que Indica si se llegó al final del Datatable
    'Variable que guarda los parametros OleDbParameter que se agrganm a los Qry
    Private lcl_Parametros As New Collection
    ''' <summary>
    ''' EjecutaQry casts each item to OleDbParameter and adds it to its select command, so every
    ''' item must be an OleDbParameter. The collection itself is never emptied by this class.
    ''' </summary>
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
    'Propiedad que indica el numero de campos o registros que tiene el Datatable, con prefijo "lcl_" = variable local
    Private lcl_CampoClave As String = "CODIGO" 'Campo por el cual se ordenará el datatable y luego se buscará
    Private lcl_CODIGO As String
    Private lcl_NOMBRE As String
    Private lcl_RUTSECUNDARIO As String
    ''' <summary>
    ''' Filled by RecargaDatosTabla or by a SELECT in EjecutaQry. The latter can bring other
    ''' columns, which is why CargaDatos checks each column before reading it.
    ''' </summary>
    Public Datos As New DataTable
    Public oCon As New OleDbConnection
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
    ''' Blanks the fields without moving Indice, so Cancelar can reload the row that was current
    ''' before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' The fields are reloaded from the current row, and Datos keeps its rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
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
        Set(ByVal value As Integer)
            ' Only values above CantidadRegistros are ignored. With 5 rows, Indice = 5 is stored,
            ' but CargaDatos finds 5 >= 5 and leaves the fields blank; Indice = 6 is dropped.
            If value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property
    ''' <summary>
    ''' Clears the fields first, so an out-of-range index leaves them empty instead of holding the
    ''' previous row. It never sets lcl_Indice; callers that move the cursor set it.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        End If
        ' DBNull becomes "". Each column is read only if Datos has it, because a custom SELECT may
        ' have left it out.
        If Datos.Columns.Contains("CODIGO") Then lcl_CODIGO = IIf(IsDBNull(Datos.Rows(vIndice)("CODIGO")), "", Datos.Rows(vIndice)("CODIGO")) 'Carga los datos en las variables Locales
        If Datos.Columns.Contains("NOMBRE") Then lcl_NOMBRE = IIf(IsDBNull(Datos.Rows(vIndice)("NOMBRE")), "", Datos.Rows(vIndice)("NOMBRE")) 'Carga los datos en las variables Locales
        If Datos.Columns.Contains("RUTSECUNDARIO") Then lcl_RUTSECUNDARIO = IIf(IsDBNull(Datos.Rows(vIndice)("RUTSECUNDARIO")), "", Datos.Rows(vIndice)("RUTSECUNDARIO")) 'Carga los datos en las variables Locales
    End Sub
    ''' <summary>
    ''' On the last row the cursor stays put and EOF is set. An empty table also lands here, because
    ''' Indice -1 &gt;= Count - 1 = -1. Example: 3 rows at Indice 2 gives 2 &gt;= 2, so EOF.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False : lcl_EOF = True : Exit Sub
        Else
            lcl_BOF = False : lcl_EOF = False
            lcl_Indice = lcl_Indice + 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    ''' <summary>
    ''' At index 0, or at -1 when nothing is loaded, only BOF is set and the fields are not
    ''' reloaded.
    ''' </summary>
    Public Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True : lcl_EOF = False : Exit Sub
        Else
            lcl_EOF = False : lcl_BOF = False
            lcl_Indice = lcl_Indice - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MoveLast()
        ' An empty table sets both flags and leaves Indice unchanged.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True : lcl_EOF = True : Exit Sub
        Else
            lcl_BOF = False : lcl_EOF = False
            lcl_Indice = Datos.Rows.Count - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MoveFirst()
        ' Same empty-table rule as MoveLast. Otherwise the flags are cleared and row 0 is loaded.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True : lcl_EOF = True : Exit Sub
        Else
            lcl_BOF = False : lcl_EOF = False
            lcl_Indice = 0
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Private Sub LimpiaDatos()
        lcl_CODIGO = ""
        lcl_NOMBRE = ""
        lcl_RUTSECUNDARIO = ""
    End Sub
    Public Property CODIGO() As String
        Get
            Return lcl_CODIGO
        End Get
        Set(ByVal value As String)
            lcl_CODIGO = value
        End Set
    End Property
    Public Property NOMBRE() As String
        Get
            Return lcl_NOMBRE
        End Get
        Set(ByVal value As String)
            lcl_NOMBRE = value
        End Set
    End Property
    Public Property RUTSECUNDARIO() As String
        Get
            Return lcl_RUTSECUNDARIO
        End Get
        Set(ByVal value As String)
            lcl_RUTSECUNDARIO = value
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
            ' lcl_ConnectionString is stored before parsing. Provider and DataSource are then
            ' pulled out, so later ProveedorDeDatos or DireccionDatos setters rebuild from them.
            Dim localBuilder As New OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = localBuilder.Provider
            lcl_DireccionDatos = localBuilder.DataSource
            oCon.ConnectionString = value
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
            ' The rebuilt string holds only Provider and Data Source, so any other keywords set
            ' earlier through ConnectionString or ParametrosConexion are dropped.
            lcl_ProveedorDeDatos = value
            Dim localBuilder As New OleDbConnectionStringBuilder
            localBuilder.DataSource = lcl_DireccionDatos
            localBuilder.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = localBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            ' Same rebuild as ProveedorDeDatos: only Provider and Data Source survive into the new
            ' connection string.
            lcl_DireccionDatos = value
            Dim localBuilder As New OleDbConnectionStringBuilder
            localBuilder.DataSource = lcl_DireccionDatos
            localBuilder.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = localBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' The text is appended verbatim by the next EjecutaQry or RecargaDatosTabla and then cleared,
    ''' so it applies once. The builder's string has no trailing semicolon, so this text needs its
    ''' own leading one.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property
    ''' <summary>
    ''' Loads the first match into the fields and returns the match count, but leaves Indice alone,
    ''' so the Move methods continue from the old position. Single quotes are doubled for the filter
    ''' literal, e.g. O'Brien becomes 'O''Brien'.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim MiFiltro() As DataRow = Datos.Select("CODIGO = '" & Replace(sValorClave, "'", "''") & "'")
        Dim iCountRegistros As Integer = MiFiltro.Count
        If iCountRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(MiFiltro(0)))
        Return iCountRegistros
    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        ' The column name is wrapped in brackets so names with spaces parse. Only the value is
        ' quote-escaped.
        Dim MiFiltro() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Dim iCountRegistros As Integer = MiFiltro.Count
        If iCountRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(MiFiltro(0)))
        Return iCountRegistros
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        ' Numeric values go into the filter unquoted. Integer and Long text never carries a
        ' decimal separator, so no culture fix is needed.
        Dim MiFiltro() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Dim iCountRegistros As Integer = MiFiltro.Count
        If iCountRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(MiFiltro(0)))
        Return iCountRegistros
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim MiFiltro() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Dim iCountRegistros As Integer = MiFiltro.Count
        If iCountRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(MiFiltro(0)))
        Return iCountRegistros
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        ' CorrigeDecimal turns 2.5 into "2.5" even where the culture writes "2,5", because the
        ' DataTable expression parser reads only '.' as the decimal point.
        Dim MiFiltro() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Dim iCountRegistros As Integer = MiFiltro.Count
        If iCountRegistros > 0 Then CargaDatos(Datos.Rows.IndexOf(MiFiltro(0)))
        Return iCountRegistros
    End Function
    Private Function NuevoIndice() As Integer
        Dim Indice As Integer = 0
        If Datos.Rows.Count = 0 Then Return 0
        Indice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        Return Indice
    End Function
    ''' <summary>
    ''' OLE DB binds ? placeholders by position, not by name, so the AddWithValue order must match
    ''' the column list. Fields that are Nothing are sent as "". On an error the message is shown, 0
    ''' is returned and Datos is untouched.
    ''' </summary>
    Public Function Agregar() As Integer
        Dim iRet As Integer
        oCon.Open()
        With New OleDbDataAdapter("", oCon)
            .InsertCommand = New OleDbCommand("INSERT INTO " & "ProveedorAtencion (CODIGO,NOMBRE,RUTSECUNDARIO)VALUES(?,?,?)", oCon)
            .InsertCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            .InsertCommand.Parameters.AddWithValue("@NOMBRE", If(lcl_NOMBRE, ""))
            .InsertCommand.Parameters.AddWithValue("@RUTSECUNDARIO", If(lcl_RUTSECUNDARIO, ""))
            Try
                iRet = .InsertCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                iRet = 0
            End Try
            .Dispose()
        End With
        oCon.Close()
        If iRet = 0 Then Return iRet
        ' With Datos empty, the table is reloaded from the database, which also creates its
        ' columns, and the cursor moves to the first row. Otherwise a row is appended locally in
        ' Added state, and Indice does not move to it.
        If Datos.Rows.Count = 0 Then 'Fue el primer registro almacenado
            RecargaDatosTabla()
            MoveFirst()
        Else
            Dim DatRowTmp As DataRow = Datos.NewRow
            DatRowTmp.BeginEdit()
            DatRowTmp("CODIGO") = lcl_CODIGO
            DatRowTmp("NOMBRE") = lcl_NOMBRE
            DatRowTmp("RUTSECUNDARIO") = lcl_RUTSECUNDARIO
            DatRowTmp.EndEdit()
            Datos.Rows.Add(DatRowTmp)
            lcl_Nuevo = False
        End If
        Return iRet
    End Function

    Public Function Guardar() As Integer
        Dim iRet As Integer
        oCon.Open()
        With New OleDbDataAdapter("", oCon)
            ' The WHERE uses the same current CODIGO as the SET, so this cannot change a record's
            ' key. A changed CODIGO targets the record holding the new code, and if none exists, 0
            ' rows are affected and 0 is returned.
            .UpdateCommand = New OleDbCommand("UPDATE " & "ProveedorAtencion SET " & "ProveedorAtencion.CODIGO = ?, " & "ProveedorAtencion.NOMBRE = ?, " & "ProveedorAtencion.RUTSECUNDARIO = ?" & " WHERE " & "ProveedorAtencion.CODIGO = ?", oCon)
            .UpdateCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            .UpdateCommand.Parameters.AddWithValue("@NOMBRE", If(lcl_NOMBRE, ""))
            .UpdateCommand.Parameters.AddWithValue("@RUTSECUNDARIO", If(lcl_RUTSECUNDARIO, ""))
            .UpdateCommand.Parameters.AddWithValue("@CODIGOCLAVE", If(lcl_CODIGO, ""))
            Try
                iRet = .UpdateCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                iRet = 0
            End Try
            .Dispose()
        End With
        oCon.Close()
        If iRet = 0 Then Return iRet
        ' Mirrors the update into the cached row and accepts it, so Datos holds no pending
        ' changes. Datos is left as it is if no cached row has this code.
        Dim MiFiltro() As DataRow = Datos.Select("CODIGO = '" & Replace(lcl_CODIGO, "'", "''") & "'")
        If MiFiltro.Length = 0 Then Return iRet
        With MiFiltro(0)
            .BeginEdit()
            .Item("CODIGO") = lcl_CODIGO
            .Item("NOMBRE") = lcl_NOMBRE
            .Item("RUTSECUNDARIO") = lcl_RUTSECUNDARIO
            .EndEdit()
            .AcceptChanges()
        End With
        Return iRet
    End Function

    Public Function Eliminar() As Integer
        Dim iRet As Integer
        oCon.Open()
        With New OleDbDataAdapter("", oCon)
            ' Deletes by the current CODIGO. The cached row is removed only when the database
            ' reports at least one deleted row.
            .DeleteCommand = New OleDbCommand("DELETE FROM " & "ProveedorAtencion" & " WHERE " & "CODIGO = ?", oCon)
            .DeleteCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            Try
                iRet = .DeleteCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                iRet = 0
            End Try
            Dim MiFiltro() As DataRow = Datos.Select("CODIGO = '" & Replace(lcl_CODIGO, "'", "''") & "'")
            ' Rows.Remove leaves no pending deletion in Datos. The fields keep the deleted values
            ' and Indice is not adjusted.
            If iRet > 0 AndAlso MiFiltro.Length > 0 Then Datos.Rows.Remove(MiFiltro(0))
            .Dispose()
        End With
        oCon.Close()
        Return iRet
    End Function
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim RegistrosAfectados As Integer = 0
        ' Appends the pending connection parameters once, the same way RecargaDatosTabla does.
        If Not lcl_ParametrosConexion = "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim oDAT As New OleDbDataAdapter("", oCon)
        ' Parametros go only to the SelectCommand. The insert, update and delete commands are
        ' built fresh from StringQry and do not get them.
        For Each cParam As OleDbParameter In lcl_Parametros
            oDAT.SelectCommand.Parameters.Add(cParam)
        Next
        ' Dispatches on the first six characters, lowercased. Text with leading spaces or any
        ' other statement matches no case, runs nothing and returns 0.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDAT.SelectCommand.CommandText = StringQry
                ' Only rows are cleared; existing columns stay, and Fill adds any new ones from
                ' the result. Indice and the fields are not reset.
                Datos.Rows.Clear()
                Try
                    RegistrosAfectados = oDAT.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                oDAT.InsertCommand = New OleDbCommand(StringQry, oCon)
                Try
                    RegistrosAfectados = oDAT.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                oDAT.UpdateCommand = New OleDbCommand(StringQry, oCon)
                Try
                    RegistrosAfectados = oDAT.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                oDAT.DeleteCommand = New OleDbCommand(StringQry, oCon)
                Try
                    RegistrosAfectados = oDAT.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' An OleDbParameter can belong to only one parameter collection, so detaching them here
        ' lets the same Parametros be added again on the next call.
        oDAT.SelectCommand.Parameters.Clear()
        oDAT.Dispose()
        oCon.Close()
        Return RegistrosAfectados
    End Function
    ''' <summary>
    ''' Field initializers have already run, so provider and data source hold their defaults.
    ''' lcl_ConnectionString is still "" at this point, so the built string is always used.
    ''' </summary>
    Public Sub New()
        Dim localBuilder As New OleDbConnectionStringBuilder
        localBuilder.DataSource = lcl_DireccionDatos
        localBuilder.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = localBuilder.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    Public Sub RecargaDatosTabla()
        If Not lcl_ParametrosConexion = "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Fill opens the closed connection itself and closes it again afterward. Datos.Clear
        ' removes rows but keeps columns, and CantidadRegistros gets the number of rows returned.
        With New OleDbDataAdapter("SELECT * FROM " & "ProveedorAtencion", oCon)
            Datos.Clear()
            lcl_CantidadRegistros = .Fill(Datos)
            .Dispose()
        End With
        oCon.Close()
        ' Resets the cursor without calling CargaDatos, so the fields keep their previous values
        ' until a move or an Indice assignment.
        If Datos.Rows.Count > 0 Then lcl_Indice = 0 Else lcl_Indice = -1
    End Sub
    ''' <summary>
    ''' Call this after Agregar or Eliminar to bring CantidadRegistros in line with Datos.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
    ''' <summary>
    ''' Replaces the current culture's decimal separator with '.' in the given text. Group
    ''' separators are left as they are.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim vResultado = ""
        Dim separadorDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If separadorDecimal <> "." Then 'los strings no podran ser interpretados como decimal correctamente asi que se reemplazara la separacion
            vResultado = Replace(vOriginal, separadorDecimal, ".")
        Else
            vResultado = vOriginal
        End If
        Return vResultado
    End Function
    ''' <summary>
    ''' The value is first turned into text by CStr in the current culture, then its decimal
    ''' separator is replaced. For example, 1.5 under a ',' culture becomes "1,5" and then "1.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim vResultado = ""
        Dim separadorDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If separadorDecimal <> "." Then 'los strings no podran ser interpretados como decimal correctamente asi que se reemplazara la separacion
            vResultado = CStr(vOriginal)
            vResultado = Replace(vResultado, separadorDecimal, ".")
        Else
            vResultado = CStr(vOriginal)
        End If
        Return vResultado
    End Function
    ''' <summary>
    ''' Same conversion as the Single overload. This is the overload the Double Buscar calls.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim vResultado = ""
        Dim separadorDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If separadorDecimal <> "." Then 'los strings no podran ser interpretados como decimal correctamente asi que se reemplazara la separacion
            vResultado = CStr(vOriginal)
            vResultado = Replace(vResultado, separadorDecimal, ".")
        Else
            vResultado = CStr(vOriginal)
        End If
        Return vResultado
    End Function
End Class
