''' <summary>
''' Holds the rows returned by the last SELECT in Datos and exposes one row at a time through ten
''' properties, three of them (STFI1, STFI2, RLUD) as Double and the rest as String. EjecutaQry
''' opens oCon, runs the statement chosen by its first six letters, refills Datos for a SELECT and
''' closes the connection. Callers then walk the rows with MoveFirst, MoveNext and EOF, read Count
''' for the row total, or use either Buscar overload to load the first row matching a value. Every
''' row load goes through CargaDatos, which clears all fields before copying the columns present.
''' </summary>
Public Class clsTablaMAEPR
    Private lcl_ConnectionString As String = sConexion
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 places the cursor before row 0, so MoveNext can serve as the first read. EjecutaQry does
    ''' not reset it; MoveFirst is needed after a second SELECT.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_EOF As Boolean
    Private lcl_KOPR As String = ""
    Private lcl_NOKOPR As String = ""
    Private lcl_STFI1 As Double
    Private lcl_STFI2 As Double
    Private lcl_BLOQUEAPR As String = ""
    Private lcl_TIPR As String = ""
    Private lcl_NMARCA As String = ""
    Private lcl_UD01PR As String = ""
    Private lcl_UD02PR As String = ""
    Private lcl_RLUD As Double
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Counts the rows Datos holds from the last successful SELECT; a failed Fill leaves it at 0
    ''' because the rows were cleared before filling.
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
    Private Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' A bad index or empty table returns with all ten fields at "" or 0 rather than raising.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("KOPR") Then lcl_KOPR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOPR")), "", Datos.Rows.Item(vIndice).Item("KOPR"))
        If Datos.Columns.Contains("NOKOPR") Then lcl_NOKOPR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NOKOPR")), "", Datos.Rows.Item(vIndice).Item("NOKOPR"))
        ' The Double fields receive the column through an Object conversion, so a non-numeric
        ' value raises an exception here.
        If Datos.Columns.Contains("STFI1") Then lcl_STFI1 = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("STFI1")), 0, Datos.Rows.Item(vIndice).Item("STFI1"))
        If Datos.Columns.Contains("STFI2") Then lcl_STFI2 = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("STFI2")), 0, Datos.Rows.Item(vIndice).Item("STFI2"))
        If Datos.Columns.Contains("BLOQUEAPR") Then lcl_BLOQUEAPR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("BLOQUEAPR")), "", Datos.Rows.Item(vIndice).Item("BLOQUEAPR"))
        If Datos.Columns.Contains("TIPR") Then lcl_TIPR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("TIPR")), "", Datos.Rows.Item(vIndice).Item("TIPR"))
        If Datos.Columns.Contains("NMARCA") Then lcl_NMARCA = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NMARCA")), "", Datos.Rows.Item(vIndice).Item("NMARCA"))
        If Datos.Columns.Contains("UD01PR") Then lcl_UD01PR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("UD01PR")), "", Datos.Rows.Item(vIndice).Item("UD01PR"))
        If Datos.Columns.Contains("UD02PR") Then lcl_UD02PR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("UD02PR")), "", Datos.Rows.Item(vIndice).Item("UD02PR"))
        If Datos.Columns.Contains("RLUD") Then lcl_RLUD = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("RLUD")), 0, Datos.Rows.Item(vIndice).Item("RLUD"))
    End Sub
    Public Sub MoveNext()
        ' On the last row EOF becomes True and nothing else changes, so the properties keep
        ' showing that row. With 2 rows and the index at 1, 1 >= 2 - 1 stops here.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        ' An empty table sets EOF without clearing the fields, so they may still hold a previous
        ' query's values.
        If Datos.Rows.Count = 0 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    Private Sub LimpiaDatos()
        lcl_KOPR = ""
        lcl_NOKOPR = ""
        lcl_STFI1 = 0
        lcl_STFI2 = 0
        lcl_BLOQUEAPR = ""
        lcl_TIPR = ""
        lcl_NMARCA = ""
        lcl_UD01PR = ""
        lcl_UD02PR = ""
        lcl_RLUD = 0
    End Sub
    ''' <summary>
    ''' The property setters only change the local field; Datos and the database are left untouched
    ''' and the next row load overwrites them.
    ''' </summary>
    Public Property KOPR() As String
        Get
            Return lcl_KOPR
        End Get
        Set(ByVal Value As String)
            lcl_KOPR = Value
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
    Public Property STFI1() As Double
        Get
            Return lcl_STFI1
        End Get
        Set(ByVal Value As Double)
            lcl_STFI1 = Value
        End Set
    End Property
    Public Property STFI2() As Double
        Get
            Return lcl_STFI2
        End Get
        Set(ByVal Value As Double)
            lcl_STFI2 = Value
        End Set
    End Property
    Public Property BLOQUEAPR() As String
        Get
            Return lcl_BLOQUEAPR
        End Get
        Set(ByVal Value As String)
            lcl_BLOQUEAPR = Value
        End Set
    End Property
    Public Property TIPR() As String
        Get
            Return lcl_TIPR
        End Get
        Set(ByVal Value As String)
            lcl_TIPR = Value
        End Set
    End Property
    Public Property NMARCA() As String
        Get
            Return lcl_NMARCA
        End Get
        Set(ByVal Value As String)
            lcl_NMARCA = Value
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
    Public Property RLUD() As Double
        Get
            Return lcl_RLUD
        End Get
        Set(ByVal Value As Double)
            lcl_RLUD = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' Provider and DataSource are pulled out by an OLE DB string builder, while oCon
            ' itself is a SqlConnection given the same string. lcl_ConnectionString changes before
            ' parsing, so a string the builder rejects is stored in the field but never reaches
            ' oCon.
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            Me.oCon.ConnectionString = value
        End Set
    End Property
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim returnValue As Integer
        ' The column name KOPR is fixed, so Datos must contain that column or Select raises. A key
        ' a'b becomes 'a''b' in the filter. The first match is loaded without moving the cursor,
        ' and with no match the fields stay unchanged.
        Dim Rows() As DataRow = Datos.Select("KOPR = '" & Replace(sValorClave, "'", "''") & "'")
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim returnValue As Integer
        ' Only the first match is loaded; the cursor stays where it was.
        Dim Rows() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        ' The returned count includes every matching row, yet only the first in table order is
        ' copied into the fields.
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        ' Open is outside any Try, so a connection failure reaches the caller; statement failures
        ' below become message boxes and a return of 0.
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' The case is chosen from the first six characters lowercased; text with leading
        ' whitespace or a comment matches nothing and returns 0.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
                ' Only rows are removed; the columns stay and Fill adds new ones, so columns of an
                ' earlier SELECT linger and read as NULL in the new rows.
                Datos.Rows.Clear()
                Try
                    ' Fill returns the number of rows added, which is also what Count reports
                    ' afterwards.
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
        ' The adapter is disposed and the connection closed on every path that reaches here,
        ' including after caught errors.
        oDA.Dispose()
        oCon.Close()
        Return rowsAffected
    End Function
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        ' The builder sees the provider and data-source fields before any ConnectionString
        ' assignment, so its string is used only when sConexion gave an empty one.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
End Class
