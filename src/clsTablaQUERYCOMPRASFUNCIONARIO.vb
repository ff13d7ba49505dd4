''' <summary>
''' Runs a statement through oCon and keeps its result rows in Datos, exposing KOFULIDO, MONTO and
''' CANTIDAD of the current row as properties. EjecutaQry executes insert, update and delete
''' statements directly and sends every other text, including multi-statement batches, through Fill,
''' so Datos is replaced for anything that is not one of those three verbs. Callers query, then use
''' MoveFirst and MoveNext until EOF, or read Count for the number of rows.
''' </summary>
Public Class clsTablaQUERYCOMPRASFUNCIONARIO
    Private lcl_ConnectionString As String = sConexion
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Starts before the first row so MoveNext can load row 0; a new query does not reset it, so
    ''' MoveFirst belongs after each later EjecutaQry.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_EOF As Boolean
    Private lcl_KOFULIDO As String = ""
    Private lcl_MONTO As Double
    Private lcl_CANTIDAD As Double
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Number of rows left by the last fill; a failed fill gives 0 because the rows are cleared
    ''' first.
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
        ' Out-of-range or empty returns leave KOFULIDO as "" and both numbers as 0; MONTO and
        ' CANTIDAD are converted from Object, so a non-numeric value raises.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("KOFULIDO") Then lcl_KOFULIDO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOFULIDO")), "", Datos.Rows.Item(vIndice).Item("KOFULIDO"))
        If Datos.Columns.Contains("MONTO") Then lcl_MONTO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("MONTO")), 0, Datos.Rows.Item(vIndice).Item("MONTO"))
        If Datos.Columns.Contains("CANTIDAD") Then lcl_CANTIDAD = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("CANTIDAD")), 0, Datos.Rows.Item(vIndice).Item("CANTIDAD"))
    End Sub
    Public Sub MoveNext()
        ' At the last row EOF is set and the fields keep that row. With 5 rows the index stops at
        ' 4.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        ' No rows: EOF becomes True without clearing, so earlier values remain.
        If Datos.Rows.Count = 0 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    Private Sub LimpiaDatos()
        lcl_KOFULIDO = ""
        lcl_MONTO = 0
        lcl_CANTIDAD = 0
    End Sub
    ''' <summary>
    ''' Setting these properties changes only the fields, never Datos or the database.
    ''' </summary>
    Public Property KOFULIDO() As String
        Get
            Return lcl_KOFULIDO
        End Get
        Set(ByVal Value As String)
            lcl_KOFULIDO = Value
        End Set
    End Property
    Public Property MONTO() As Double
        Get
            Return lcl_MONTO
        End Get
        Set(ByVal Value As Double)
            lcl_MONTO = Value
        End Set
    End Property
    Public Property CANTIDAD() As Double
        Get
            Return lcl_CANTIDAD
        End Get
        Set(ByVal Value As Double)
            lcl_CANTIDAD = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' Only the extracted Provider and DataSource come from the OLE DB builder; oCon gets
            ' the raw string. The field is set first, so a string the builder rejects is stored
            ' but not applied to oCon.
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            Me.oCon.ConnectionString = value
        End Set
    End Property
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        ' A failed Open is not caught and reaches the caller; statement errors are shown in a
        ' message box and return 0.
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' Matching uses the first six characters lowercased; "declare" gives "declar" and text
        ' with a leading space gives its first six characters shifted, and both reach Case Else.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
                ' Columns from earlier queries survive the row clear and read as NULL in the new
                ' rows.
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
            ' Anything other than the four verbs lands here, so a " select" with leading spaces or
            ' a WITH query is filled exactly as a plain SELECT would be.
            Case Else
                ' DECLARE batches: their final SELECT fills Datos.
                oDA.SelectCommand.CommandText = StringQry
                ' As in the select case, clearing rows first means a failure leaves Datos empty
                ' and the method returns 0.
                Datos.Rows.Clear()
                Try
                    rowsAffected = oDA.Fill(Datos)
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        oDA.Dispose()
        oCon.Close()
        Return rowsAffected
    End Function
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        ' The provider and data-source fields still hold their initial values here, so the builder
        ' string applies only when sConexion is empty.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
End Class
