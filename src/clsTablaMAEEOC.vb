''' <summary>
''' Presents the rows of a SELECT as a cursor whose current row is copied into typed properties: the
''' order number as Long, the three amounts as Double and the remaining eight columns as String.
''' EjecutaQry opens oCon, dispatches on the statement's first six letters, refills Datos for a
''' SELECT or executes the statement otherwise, and closes the connection before returning a count.
''' After a query the caller positions with MoveFirst and advances with MoveNext until EOF is True.
''' Both go through CargaDatos, which clears every field with LimpiaDatos and then reads whichever
''' of the twelve columns Datos holds.
''' </summary>
Public Class clsTablaMAEEOC
    Private lcl_ConnectionString As String = sConexion
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Starts at -1 so that MoveNext on a fresh object loads row 0. EjecutaQry never resets it, so
    ''' after a second SELECT the cursor keeps its old position until MoveFirst is called.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' Filled from the NroOrdenCompra column through an Object-to-Long conversion, so a value that
    ''' cannot convert raises an exception inside CargaDatos.
    ''' </summary>
    Private lcl_NroOrdenCompra As Long
    Private lcl_Sucursal As String = ""
    Private lcl_IdSucursalCliente As String = ""
    Private lcl_RutProveedor As String = ""
    Private lcl_CodigoProveedor As String = ""
    Private lcl_Neto As Double
    Private lcl_Iva As Double
    Private lcl_Total As Double
    Private lcl_NombreFantasia As String = ""
    Private lcl_RazonSocial As String = ""
    Private lcl_XML As String = ""
    Private lcl_Estado As String = ""
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Private Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' Returning here leaves all twelve fields at their cleared values; an empty table or an
        ' index outside 0..Count-1 never raises.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("NroOrdenCompra") Then lcl_NroOrdenCompra = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NroOrdenCompra")), 0, Datos.Rows.Item(vIndice).Item("NroOrdenCompra"))
        If Datos.Columns.Contains("Sucursal") Then lcl_Sucursal = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("Sucursal")), "", Datos.Rows.Item(vIndice).Item("Sucursal"))
        If Datos.Columns.Contains("IdSucursalCliente") Then lcl_IdSucursalCliente = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("IdSucursalCliente")), "", Datos.Rows.Item(vIndice).Item("IdSucursalCliente"))
        If Datos.Columns.Contains("RutProveedor") Then lcl_RutProveedor = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("RutProveedor")), "", Datos.Rows.Item(vIndice).Item("RutProveedor"))
        If Datos.Columns.Contains("CodigoProveedor") Then lcl_CodigoProveedor = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("CodigoProveedor")), "", Datos.Rows.Item(vIndice).Item("CodigoProveedor"))
        ' Neto, Iva and Total are each read from their own column; nothing here derives one from
        ' the others or checks that they agree.
        If Datos.Columns.Contains("Neto") Then lcl_Neto = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("Neto")), 0, Datos.Rows.Item(vIndice).Item("Neto"))
        If Datos.Columns.Contains("Iva") Then lcl_Iva = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("Iva")), 0, Datos.Rows.Item(vIndice).Item("Iva"))
        If Datos.Columns.Contains("Total") Then lcl_Total = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("Total")), 0, Datos.Rows.Item(vIndice).Item("Total"))
        If Datos.Columns.Contains("NombreFantasia") Then lcl_NombreFantasia = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NombreFantasia")), "", Datos.Rows.Item(vIndice).Item("NombreFantasia"))
        If Datos.Columns.Contains("RazonSocial") Then lcl_RazonSocial = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("RazonSocial")), "", Datos.Rows.Item(vIndice).Item("RazonSocial"))
        If Datos.Columns.Contains("XML") Then lcl_XML = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("XML")), "", Datos.Rows.Item(vIndice).Item("XML"))
        If Datos.Columns.Contains("Estado") Then lcl_Estado = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("Estado")), "", Datos.Rows.Item(vIndice).Item("Estado"))
    End Sub
    Public Sub MoveNext()
        ' Reaching the last row sets EOF and returns without moving or clearing, so the properties
        ' still show that row. For 4 rows the index stops at 3, since 3 >= 4 - 1.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        ' With no rows EOF becomes True and the fields are not cleared, so values from a previous
        ' query remain readable.
        If Datos.Rows.Count = 0 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    Private Sub LimpiaDatos()
        ' Resets every field to "" or 0, which is also what a NULL column or a missing column
        ' produces, so a reader cannot tell those three cases apart.
        lcl_NroOrdenCompra = 0
        lcl_Sucursal = ""
        lcl_IdSucursalCliente = ""
        lcl_RutProveedor = ""
        lcl_CodigoProveedor = ""
        lcl_Neto = 0
        lcl_Iva = 0
        lcl_Total = 0
        lcl_NombreFantasia = ""
        lcl_RazonSocial = ""
        lcl_XML = ""
        lcl_Estado = ""
    End Sub
    ''' <summary>
    ''' Like all the data properties here, the setter only changes the in-memory field; Datos and
    ''' the database stay as they are, and the next row load replaces the value.
    ''' </summary>
    Public Property NroOrdenCompra() As Long
        Get
            Return lcl_NroOrdenCompra
        End Get
        Set(ByVal Value As Long)
            lcl_NroOrdenCompra = Value
        End Set
    End Property
    Public Property Sucursal() As String
        Get
            Return lcl_Sucursal
        End Get
        Set(ByVal Value As String)
            lcl_Sucursal = Value
        End Set
    End Property
    Public Property IdSucursalCliente() As String
        Get
            Return lcl_IdSucursalCliente
        End Get
        Set(ByVal Value As String)
            lcl_IdSucursalCliente = Value
        End Set
    End Property
    Public Property RutProveedor() As String
        Get
            Return lcl_RutProveedor
        End Get
        Set(ByVal Value As String)
            lcl_RutProveedor = Value
        End Set
    End Property
    Public Property CodigoProveedor() As String
        Get
            Return lcl_CodigoProveedor
        End Get
        Set(ByVal Value As String)
            lcl_CodigoProveedor = Value
        End Set
    End Property
    Public Property Neto() As Double
        Get
            Return lcl_Neto
        End Get
        Set(ByVal Value As Double)
            lcl_Neto = Value
        End Set
    End Property
    Public Property Iva() As Double
        Get
            Return lcl_Iva
        End Get
        Set(ByVal Value As Double)
            lcl_Iva = Value
        End Set
    End Property
    Public Property Total() As Double
        Get
            Return lcl_Total
        End Get
        Set(ByVal Value As Double)
            lcl_Total = Value
        End Set
    End Property
    Public Property NombreFantasia() As String
        Get
            Return lcl_NombreFantasia
        End Get
        Set(ByVal Value As String)
            lcl_NombreFantasia = Value
        End Set
    End Property
    Public Property RazonSocial() As String
        Get
            Return lcl_RazonSocial
        End Get
        Set(ByVal Value As String)
            lcl_RazonSocial = Value
        End Set
    End Property
    Public Property XML() As String
        Get
            Return lcl_XML
        End Get
        Set(ByVal Value As String)
            lcl_XML = Value
        End Set
    End Property
    Public Property Estado() As String
        Get
            Return lcl_Estado
        End Get
        Set(ByVal Value As String)
            lcl_Estado = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' The builder parses the string only to pick out Provider and DataSource; oCon, a
            ' SqlConnection, receives the string unchanged. lcl_ConnectionString is assigned
            ' first, so if parsing rejects the string the getter already returns it while oCon
            ' keeps its previous one.
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            Me.oCon.ConnectionString = value
        End Set
    End Property
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim rowsAffected As Integer = 0
        ' Open is outside the Try blocks, so a connection failure propagates to the caller, while
        ' statement errors below only show a message box.
        oCon.Open()
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' The branch depends on the first six characters lowercased, so "SELECT" and "select" both
        ' match, but text with leading spaces, a comment or another verb runs nothing and returns
        ' 0 after opening and closing the connection.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
                ' Clearing rows keeps the existing columns; Fill adds any new ones, so columns
                ' from an earlier query remain and read as NULL, which CargaDatos turns into "" or
                ' 0.
                Datos.Rows.Clear()
                Try
                    ' Fill returns the number of rows added to Datos; on an exception the message
                    ' is shown and 0 is returned.
                    rowsAffected = oDA.Fill(Datos)
                Catch ex As System.Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                oDA.InsertCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    ' ExecuteNonQuery returns the number of rows the statement affected; the
                    ' adapter only carries the command and never touches Datos here.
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
        ' The connection is closed on every path that reaches this point, including after a caught
        ' statement error.
        oDA.Dispose()
        oCon.Close()
        Return rowsAffected
    End Function
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        ' During construction the provider and data-source fields still hold their initial values,
        ' so this builder string is used only when sConexion supplied an empty one.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
End Class
