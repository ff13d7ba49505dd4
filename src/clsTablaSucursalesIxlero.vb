' Keeps an in-memory copy of the SucursalesIxlero table in Datos, filled by RecargaDatosTabla or
' by a select run through EjecutaQry, plus a cursor index into its rows. CargaDatos copies the row
' at the cursor into four string fields, and the Move, Indice and Buscar members all go through
' it. Callers edit those fields, then Agregar, Guardar or Eliminar send positional OleDb commands
' through oCon and mirror a successful result in Datos. The connection string is kept in step
' across ConnectionString, ProveedorDeDatos and DireccionDatos, and ParametrosConexion is appended
' to it once. A usual sequence is to set the connection, call RecargaDatosTabla, then MoveFirst,
' and only then read or edit fields.
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Holds the SucursalesIxlero table in Datos with a cursor over its rows. The current row's
''' fields are copied into string properties that Agregar, Guardar and Eliminar write back through
''' oCon.
''' </summary>
Public Class clsTablaSucursalesIxlero

    ''' <summary>
    ''' Empty until the constructor builds it from the default data source and provider; every
    ''' connection setter below rewrites it and pushes it to oCon.
    ''' </summary>
    Dim lcl_ConnectionString As String = ""
    Dim lcl_Tabla As String = "SucursalesIxlero"
    Dim lcl_DireccionDatos As String = sDatosLocales
    Dim lcl_ParametrosConexion As String
    Dim lcl_ProveedorDeDatos As String = "microsoft.jet.oledb.4.0"
    ''' <summary>
    ''' -1 means there is no current row; CargaDatos treats any negative index as nothing to load
    ''' and leaves the fields empty.
    ''' </summary>
    Dim lcl_Indice As Integer = -1
    ''' <summary>
    ''' Set only by RecargaDatosTabla (the row count Fill returns) and CuentaRegistros, so rows
    ''' added by Agregar or removed by Eliminar are not counted until CuentaRegistros runs; the
    ''' Indice setter checks against this value, not against Datos.Rows.Count.
    ''' </summary>
    Dim lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF change only in the Move methods; RecargaDatosTabla, Indice and Buscar leave them
    ''' as they were.
    ''' </summary>
    Dim lcl_BOF As Boolean
    Dim lcl_EOF As Boolean
    ''' <summary>
    ''' Each EjecutaQry call attaches these parameters to its select command and detaches them
    ''' afterwards.
    ''' </summary>
    Dim lcl_Parametros As Collection = New Collection
    Dim lcl_CampoClave As String = "CODIGO"
    Dim lcl_CODIGO As String
    ''' <summary>
    ''' Key of the row as it was loaded, used by Guardar's WHERE clause; set by CargaDatos and by a
    ''' successful Guardar, cleared by LimpiaDatos.
    ''' </summary>
    Dim lcl_CODIGOClave As String = ""
    Dim lcl_SUCURSAL As String
    Dim lcl_IXLERO As String
    Dim lcl_BODEGA As String
    Public Datos As DataTable = New DataTable
    Public oCon As OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar or by a successful Agregar into a non-empty
    ''' Datos; none of the methods here branch on it.
    ''' </summary>
    Dim lcl_Nuevo As Boolean = False

    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property

    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    ''' <summary>
    ''' The cursor stays where it was; the blank fields are meant to be filled and then passed to
    ''' Agregar.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' With lcl_Indice at -1 or out of range, CargaDatos loads nothing and the fields stay empty.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
        ' Fields are reloaded from the current row; Datos keeps its rows.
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
            ' Only values above lcl_CantidadRegistros are rejected. Negative values and a value
            ' equal to the count are stored; for example, with 5 rows, setting 5 stores 5 and
            ' CargaDatos leaves every field empty.
            If value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property

    Public Sub CargaDatos(ByVal vIndice As Integer)

        ' Clearing first means an invalid index leaves every field empty, including
        ' lcl_CODIGOClave, so a later Guardar keys on CODIGO instead.
        LimpiaDatos()

        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        End If

        ' Each field is copied only if its column exists, so a Datos filled by a narrower
        ' EjecutaQry select still loads; missing columns leave "", and DBNull also becomes "".
        If Datos.Columns.Contains("CODIGO") Then
            lcl_CODIGO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CODIGO")), "", Datos.Rows(vIndice).Item("CODIGO"))
            lcl_CODIGOClave = lcl_CODIGO
        End If

        If Datos.Columns.Contains("SUCURSAL") Then
            lcl_SUCURSAL = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUCURSAL")), "", Datos.Rows(vIndice).Item("SUCURSAL"))
        End If

        If Datos.Columns.Contains("IXLERO") Then
            lcl_IXLERO = IIf(IsDBNull(Datos.Rows(vIndice).Item("IXLERO")), "", Datos.Rows(vIndice).Item("IXLERO"))
        End If

        If Datos.Columns.Contains("BODEGA") Then
            lcl_BODEGA = IIf(IsDBNull(Datos.Rows(vIndice).Item("BODEGA")), "", Datos.Rows(vIndice).Item("BODEGA"))
        End If

    End Sub

    Public Sub MoveNext()

        ' At the last row the index stays put and only EOF is raised. For example, with 3 rows at
        ' index 2, EOF becomes True and the index stays 2. On an empty table, -1 >= -1 also raises
        ' EOF.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice += 1
            CargaDatos(lcl_Indice)
        End If

    End Sub

    Public Sub MovePrevious()

        ' At the first row, or with no current row (-1), BOF is raised and nothing moves.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice -= 1
            CargaDatos(lcl_Indice)
        End If

    End Sub

    Public Sub MoveLast()

        ' On an empty table both flags are raised and the index is left unchanged.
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
    ''' The loaded key is cleared too, so after NuevoRegistro Guardar falls back to CODIGO.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_CODIGO = ""
        lcl_CODIGOClave = ""
        lcl_SUCURSAL = ""
        lcl_IXLERO = ""
        lcl_BODEGA = ""
    End Sub

    Public Property CODIGO() As String
        Get
            Return lcl_CODIGO
        End Get
        Set(ByVal value As String)
            lcl_CODIGO = value
        End Set
    End Property

    Public Property SUCURSAL() As String
        Get
            Return lcl_SUCURSAL
        End Get
        Set(ByVal value As String)
            lcl_SUCURSAL = value
        End Set
    End Property

    Public Property IXLERO() As String
        Get
            Return lcl_IXLERO
        End Get
        Set(ByVal value As String)
            lcl_IXLERO = value
        End Set
    End Property

    Public Property BODEGA() As String
        Get
            Return lcl_BODEGA
        End Get
        Set(ByVal value As String)
            lcl_BODEGA = value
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
            ' Provider and DataSource are kept in their own fields so ProveedorDeDatos and
            ' DireccionDatos can later rebuild the string from both.
            Dim ocsb As System.Data.OleDb.OleDbConnectionStringBuilder
            ocsb = New System.Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = ocsb.Provider
            lcl_DireccionDatos = ocsb.DataSource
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
            lcl_ProveedorDeDatos = value
            ' The rebuilt string holds only DataSource and Provider; other keywords set earlier
            ' through ConnectionString or ParametrosConexion are not carried over.
            Dim ocsb As New System.Data.OleDb.OleDbConnectionStringBuilder
            ocsb.DataSource = lcl_DireccionDatos
            ocsb.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = ocsb.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            ' Rebuilt the same way as in ProveedorDeDatos, keeping only DataSource and Provider.
            Dim ocsb As New System.Data.OleDb.OleDbConnectionStringBuilder
            ocsb.DataSource = lcl_DireccionDatos
            ocsb.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = ocsb.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Appended verbatim, with no separator added, by the next RecargaDatosTabla or EjecutaQry and
    ''' then cleared, so it takes effect once and needs its own leading ";".
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal Value As String)
            lcl_ParametrosConexion = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the first match into the fields but does not move lcl_Indice, so the Move methods
    ''' continue from the old position. Returns the number of matches; with 0, the fields keep their
    ''' values. Quotes are doubled for the DataTable expression, so "O'Brien" becomes 'O''Brien'.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim iCuantos As Integer
        Dim dr As DataRow()

        dr = Datos.Select("CODIGO = '" & Replace(sValorClave, "'", "''") & "'")
        iCuantos = dr.Count

        If iCuantos > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dr(0)))
        End If

        Return iCuantos
    End Function

    ''' <summary>
    ''' Brackets let the column name contain spaces; the value is compared as quoted text.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim iCuantos As Integer
        Dim dr As DataRow()
        dr = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        iCuantos = dr.Count

        If iCuantos > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dr(0)))
        End If

        Return iCuantos
    End Function

    ''' <summary>
    ''' The Integer is concatenated unquoted, so the column is compared numerically.
    ''' </summary>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim iCuantos As Integer
        Dim dr As DataRow()

        dr = Datos.Select("[" & sCampo & "] = " & iValorClave)
        iCuantos = dr.Count

        If iCuantos > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dr(0)))
        End If

        Return iCuantos
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim iCuantos As Integer
        Dim dr As DataRow()

        dr = Datos.Select("[" & sCampo & "] = " & lValorClave)
        iCuantos = dr.Count

        If iCuantos > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dr(0)))
        End If

        Return iCuantos
    End Function

    ''' <summary>
    ''' DataTable expressions expect "." as the decimal mark. In a culture that uses a comma, 2.5
    ''' first becomes "2,5" and CorrigeDecimal turns it into "2.5".
    ''' </summary>
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim iCuantos As Integer
        Dim dr As DataRow()

        dr = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        iCuantos = dr.Count

        If iCuantos > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dr(0)))
        End If

        Return iCuantos
    End Function

    Private Function NuevoIndice() As Integer
        Dim iNvo As Integer = 0

        If Datos.Rows.Count = 0 Then
            iNvo = 0
        Else
            ' Adds one to the first column of the last row; for example, a value of 7 gives 8, and
            ' an empty Datos gives 0.
            iNvo = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If

        Return iNvo

    End Function

    Public Function Agregar() As Integer
        Dim Resultado As Integer

        ' oCon must be closed on entry, because Open on an already open connection throws.
        oCon.Open()

        Dim odt As OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter("", oCon)

        With odt
            .InsertCommand = New OleDb.OleDbCommand("INSERT INTO SucursalesIxlero " & _
                                                 "(CODIGO,SUCURSAL,IXLERO,BODEGA)" & _
                                                 "VALUES(?,?,?,?)", oCon)
            ' Fields that are Nothing are sent as "", and the four values bind to the "?" marks in
            ' column order.
            .InsertCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            .InsertCommand.Parameters.AddWithValue("@SUCURSAL", If(lcl_SUCURSAL, ""))
            .InsertCommand.Parameters.AddWithValue("@IXLERO", If(lcl_IXLERO, ""))
            .InsertCommand.Parameters.AddWithValue("@BODEGA", If(lcl_BODEGA, ""))
        End With

        Try
            ' A failure shows the message and returns 0 instead of throwing.
            Resultado = odt.InsertCommand.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message)
            Resultado = 0
        End Try

        odt.Dispose()
        oCon.Close()

        ' An empty Datos is reloaded from the database so it has the table's columns; otherwise
        ' a row the database accepted is appended locally without a reload.
        If Datos.Rows.Count = 0 Then
            ' Runs even when the insert failed. MoveFirst then loads the first row, which is not
            ' necessarily the inserted one, and lcl_Nuevo stays set on this branch.
            RecargaDatosTabla()
            MoveFirst()
        ElseIf Resultado > 0 Then
            Dim dr As DataRow
            dr = Datos.NewRow

            dr.BeginEdit()
            dr("CODIGO") = lcl_CODIGO
            dr("SUCURSAL") = lcl_SUCURSAL
            dr("IXLERO") = lcl_IXLERO
            dr("BODEGA") = lcl_BODEGA

            dr.EndEdit()

            ' The new row goes at the end of Datos; lcl_Indice and lcl_CantidadRegistros are not
            ' updated to include it.
            Datos.Rows.Add(dr)

            lcl_Nuevo = False

        End If

        Return Resultado

    End Function

    Public Function Guardar() As Integer
        Dim oDr As DataRow()
        Dim Resultado As Integer
        ' The loaded key is preferred. The current CODIGO is used when no row was loaded, for
        ' example after NuevoRegistro, and Nothing becomes "".
        Dim sClave As String = If(lcl_CODIGOClave <> "", lcl_CODIGOClave, If(lcl_CODIGO, ""))
        oCon.Open()

        Dim odt As OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter("", oCon)

        With odt
            .UpdateCommand = New OleDb.OleDbCommand("UPDATE SucursalesIxlero " & _
                                                 "SET SucursalesIxlero.CODIGO = ?," & _
                                                 " SucursalesIxlero.SUCURSAL = ?," & _
                                                 " SucursalesIxlero.IXLERO = ?," & _
                                                 " SucursalesIxlero.BODEGA = ?" & _
                                                 " WHERE SucursalesIxlero.CODIGO = ?", oCon)
            .UpdateCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            .UpdateCommand.Parameters.AddWithValue("@SUCURSAL", If(lcl_SUCURSAL, ""))
            .UpdateCommand.Parameters.AddWithValue("@IXLERO", If(lcl_IXLERO, ""))
            .UpdateCommand.Parameters.AddWithValue("@BODEGA", If(lcl_BODEGA, ""))
            ' OleDb binds "?" placeholders by position, not by name, so this fifth value feeds the
            ' WHERE clause. The code loaded with the record selects the row, so the update hits
            ' that row even when CODIGO has been changed.
            .UpdateCommand.Parameters.AddWithValue("@CODIGOCLAVE", sClave)
        End With

        Try

            Resultado = odt.UpdateCommand.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message)
            Resultado = 0
        End Try

        odt.Dispose()
        oCon.Close()
        ' When no row changed or the command failed, Datos is left untouched.
        If Resultado = 0 Then Return Resultado

        ' Expects a row with the record's loaded CODIGO already in Datos; only the first match is
        ' refreshed.
        oDr = Datos.Select("CODIGO = '" & Replace(sClave, "'", "''") & "'")
        If oDr.Length = 0 Then Return Resultado

        oDr(0).BeginEdit()
        oDr(0).Item("CODIGO") = lcl_CODIGO
        oDr(0).Item("SUCURSAL") = lcl_SUCURSAL
        oDr(0).Item("IXLERO") = lcl_IXLERO
        oDr(0).Item("BODEGA") = lcl_BODEGA
        oDr(0).EndEdit()
        ' AcceptChanges marks the edited row as unchanged, so Datos matches the database with no
        ' pending edit.
        oDr(0).AcceptChanges()
        ' A later Guardar then keys on the new code.
        lcl_CODIGOClave = lcl_CODIGO

        Return Resultado

    End Function

    Public Function Eliminar() As Integer
        Dim odr As DataRow()
        Dim Resultado As Integer

        oCon.Open()
        Dim odt As OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter("", oCon)

        With odt
            .DeleteCommand = New OleDb.OleDbCommand("DELETE FROM SucursalesIxlero" & _
                                                    " WHERE CODIGO = ?", oCon)
            ' The delete keys on the current CODIGO, not lcl_CODIGOClave, so an edited CODIGO
            ' decides which row is targeted.
            .DeleteCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
        End With

        Try

            Resultado = odt.DeleteCommand.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message)
            Resultado = 0
        End Try

        odr = Datos.Select("CODIGO = '" & Replace(lcl_CODIGO, "'", "''") & "'")
        ' The local row is removed only when the database reported a deletion. The fields and
        ' lcl_Indice stay as they were, so the index may now point at the following row or past
        ' the end until a Move method reloads it.
        If Resultado > 0 AndAlso odr.Length > 0 Then Datos.Rows.Remove(odr(0))

        odt.Dispose()

        oCon.Close()

        Return Resultado

    End Function

    Public Function EjecutaQry(ByVal StringQry As String) As Integer

        Dim iRes As Integer = 0


        ' The extra connection text is applied once and then cleared, as in RecargaDatosTabla.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString + lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()

        Dim odt As OleDbDataAdapter = New OleDb.OleDbDataAdapter("", oCon)

        Dim oParameter As OleDb.OleDbParameter

        ' OleDb binds by position, so the collection order must match the "?" marks. Only the
        ' select command receives these; the insert, update and delete commands below are new
        ' commands without them.
        For Each oParameter In lcl_Parametros
            odt.SelectCommand.Parameters.Add(oParameter)
        Next oParameter

        ' The first six characters, lowercased, choose the branch. Text with leading spaces or any
        ' other statement matches no case and returns 0 without running.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                odt.SelectCommand.CommandText = StringQry
                ' Only the rows are cleared; the columns stay, and Fill adds any new columns the
                ' query returns.
                Datos.Rows.Clear()
                Try
                    ' Fill returns the rows added. The cursor and fields are not reloaded, so call
                    ' MoveFirst afterwards.
                    iRes = odt.Fill(Datos)

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                odt.InsertCommand = New OleDb.OleDbCommand(StringQry, oCon)
                Try
                    iRes = odt.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                odt.UpdateCommand = New OleDb.OleDbCommand(StringQry, oCon)
                Try
                    iRes = odt.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                odt.DeleteCommand = New OleDb.OleDbCommand(StringQry, oCon)
                Try
                    iRes = odt.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select

        ' Detaching the parameters lets the same objects be added to a command again on the next
        ' call.
        odt.SelectCommand.Parameters.Clear()
        odt.Dispose()

        oCon.Close()

        Return iRes

    End Function

    Public Sub New()

        ' Field initializers run before this body, so lcl_ConnectionString is still "" here and is
        ' built from the default data source and the Jet provider.
        Dim ocsb As New System.Data.OleDb.OleDbConnectionStringBuilder
        ocsb.DataSource = lcl_DireccionDatos
        ocsb.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = ocsb.ConnectionString
        End If

        oCon.ConnectionString = lcl_ConnectionString

    End Sub

    Public Sub RecargaDatosTabla()

        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString + lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' No Open is needed because Fill opens a closed connection itself and closes it again.
        Dim odt As OleDbDataAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM " & _
                                    "SucursalesIxlero", oCon)
        ' Clear removes the rows but keeps the columns, so the schema from the first fill is
        ' reused.
        Datos.Clear()
        lcl_CantidadRegistros = odt.Fill(Datos)

        odt.Dispose()

        oCon.Close()

        ' The index is reset, but the fields are not loaded and BOF/EOF are not changed; call
        ' MoveFirst or CargaDatos next.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub

    Public Sub CuentaRegistros()
        ' Call this after Agregar or Eliminar so the Indice setter checks against the current row
        ' count.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim vCorregido As String = ""

        ' Only the decimal separator is replaced; for example, "3,75" in a comma culture becomes
        ' "3.75".
        Dim sepDec As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sepDec <> "." Then
            vCorregido = Replace(vOriginal, sepDec, ".")
        Else
            vCorregido = vOriginal
        End If

        Return vCorregido

    End Function

    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim vCorregido As String = ""

        Dim sepDec As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sepDec <> "." Then
            ' Assigning the Single to a String formats it with the current culture, which is why
            ' the separator has to be replaced.
            vCorregido = vOriginal
            vCorregido = Replace(vCorregido, sepDec, ".")
        Else
            vCorregido = vOriginal
        End If

        Return vCorregido

    End Function

    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim vCorregido As String = ""

        Dim sepDec As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sepDec <> "." Then
            ' The Double is formatted with the current culture when assigned to a String, so in a
            ' comma culture 0.5 becomes "0,5" and then "0.5".
            vCorregido = vOriginal
            vCorregido = Replace(vCorregido, sepDec, ".")
        Else
            vCorregido = vOriginal
        End If

        Return vCorregido

    End Function

End Class
