''' <summary>
''' Fills Datos from a query run through oCon and exposes the ENTIDAD, NOMBRE, NETO, IVA and BRUTO
''' columns of the current row as properties. EjecutaQry runs insert, update and delete statements
''' directly and passes any other text to Fill, so batches that begin with declarations still fill
''' Datos. The caller runs the query, calls MoveFirst, reads the properties, and calls MoveNext
''' until EOF turns True; each move copies the row through CargaDatos after LimpiaDatos has cleared
''' the fields.
''' </summary>
Public Class clsTablaQUERYCOMPRASPERIODO
    Private lcl_ConnectionString As String = sConexion
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 is before the first row; a new query leaves the index where it was, so MoveFirst is
    ''' needed before reading the new rows.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_EOF As Boolean
    Private lcl_ENTIDAD As String = ""
    Private lcl_NOMBRE As String = ""
    Private lcl_NETO As Double
    Private lcl_IVA As Double
    Private lcl_BRUTO As Double
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Private Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' An empty table or out-of-range index returns with every field at "" or 0, which is also
        ' how NULL and absent columns appear.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("ENTIDAD") Then lcl_ENTIDAD = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("ENTIDAD")), "", Datos.Rows.Item(vIndice).Item("ENTIDAD"))
        If Datos.Columns.Contains("NOMBRE") Then lcl_NOMBRE = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NOMBRE")), "", Datos.Rows.Item(vIndice).Item("NOMBRE"))
        ' NETO, IVA and BRUTO are read from their own columns and converted from Object to Double;
        ' nothing here computes BRUTO from the other two.
        If Datos.Columns.Contains("NETO") Then lcl_NETO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NETO")), 0, Datos.Rows.Item(vIndice).Item("NETO"))
        If Datos.Columns.Contains("IVA") Then lcl_IVA = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("IVA")), 0, Datos.Rows.Item(vIndice).Item("IVA"))
        If Datos.Columns.Contains("BRUTO") Then lcl_BRUTO = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("BRUTO")), 0, Datos.Rows.Item(vIndice).Item("BRUTO"))
    End Sub
    Public Sub MoveNext()
        ' On the last row EOF is set while the index and fields stay put. For 3 rows, index 2
        ' satisfies 2 >= 3 - 1.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        ' With no rows EOF becomes True and the fields are not cleared, so they may still show a
        ' previous row.
        If Datos.Rows.Count = 0 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    Private Sub LimpiaDatos()
        lcl_ENTIDAD = ""
        lcl_NOMBRE = ""
        lcl_NETO = 0
        lcl_IVA = 0
        lcl_BRUTO = 0
    End Sub
    Public Property ENTIDAD() As String
        Get
            Return lcl_ENTIDAD
        End Get
        Set(ByVal Value As String)
            lcl_ENTIDAD = Value
        End Set
    End Property
    Public Property NOMBRE() As String
        Get
            Return lcl_NOMBRE
        End Get
        Set(ByVal Value As String)
            lcl_NOMBRE = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning these properties changes the field only; the row in Datos and the database keep
    ''' their values until the next load overwrites the field.
    ''' </summary>
    Public Property NETO() As Double
        Get
            Return lcl_NETO
        End Get
        Set(ByVal Value As Double)
            lcl_NETO = Value
        End Set
    End Property
    Public Property IVA() As Double
        Get
            Return lcl_IVA
        End Get
        Set(ByVal Value As Double)
            lcl_IVA = Value
        End Set
    End Property
    Public Property BRUTO() As Double
        Get
            Return lcl_BRUTO
        End Get
        Set(ByVal Value As Double)
            lcl_BRUTO = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' The OLE DB builder is used only to read Provider and DataSource; oCon receives the
            ' string as given. Because the field is assigned first, a string the builder rejects
            ' is kept in the field while oCon keeps its old string.
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            Me.oCon.ConnectionString = value
        End Set
    End Property
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        ' Open is not inside a Try, so a connection failure propagates; statement errors are
        ' caught, shown in a message box and turned into a return of 0.
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' The first six characters, lowercased, decide the branch; anything else, such as
        ' "declare" or text with leading spaces, goes to Case Else.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
                ' Clearing rows keeps existing columns, and Fill adds new ones, so a column from
                ' an earlier query can remain and read as NULL.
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
            ' Any text not starting with one of the four verbs is filled like a SELECT, and the
            ' count returned is the number of rows added.
            Case Else
                ' DECLARE batches: their final SELECT fills Datos.
                oDA.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    rowsAffected = oDA.Fill(Datos)
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' Disposal and Close run after every branch, including after a caught error.
        oDA.Dispose()
        oCon.Close()
        Return rowsAffected
    End Function
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        ' At construction the provider and data-source fields hold their initial values, so the
        ' builder string is used only if sConexion is empty.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
End Class
