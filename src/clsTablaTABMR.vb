''' <summary>
''' Gives the same cursor over a DataTable as the other table classes, here for TABMR with KOMR and
''' NOKOMR. It has no EjecutaQry, so Datos is filled by RecargaDatosTabla or directly by callers
''' through the public Datos and oCon. Read it with MoveFirst, then MoveNext until EOF; Buscar loads
''' a matching row without moving the cursor.
''' </summary>
Public Class clsTablaTABMR
    Private lcl_ConnectionString As String = sConexion
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means no current row. Only MoveFirst, MoveNext and RecargaDatosTabla change it, never
    ''' Buscar.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_EOF As Boolean
    Private lcl_KOMR As String = ""
    Private lcl_NOKOMR As String = ""
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Private Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Only the columns the last query returned are read. A NULL becomes "" or 0.
        If Datos.Columns.Contains("KOMR") Then lcl_KOMR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("KOMR")), "", Datos.Rows.Item(vIndice).Item("KOMR"))
        If Datos.Columns.Contains("NOKOMR") Then lcl_NOKOMR = IIf(IsDBNull(Datos.Rows.Item(vIndice).Item("NOKOMR")), "", Datos.Rows.Item(vIndice).Item("NOKOMR"))
    End Sub
    Public Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    Private Sub LimpiaDatos()
        lcl_KOMR = ""
        lcl_NOKOMR = ""
    End Sub
    Public Property KOMR() As String
        Get
            Return lcl_KOMR
        End Get
        Set(ByVal Value As String)
            ' Sets only the field: Datos and the database stay unchanged, and the next row load
            ' overwrites it.
            lcl_KOMR = Value
        End Set
    End Property
    Public Property NOKOMR() As String
        Get
            Return lcl_NOKOMR
        End Get
        Set(ByVal Value As String)
            lcl_NOKOMR = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' The builder only splits the string into keys. Provider and DataSource come back
            ' empty when absent, and a malformed string throws here, before oCon gets it.
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            Me.oCon.ConnectionString = value
        End Set
    End Property
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim returnValue As Integer
        ' Only the first match is loaded; the cursor stays where it was.
        Dim Rows() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        returnValue = Rows.Count
        If returnValue > 0 Then CargaDatos(Datos.Rows.IndexOf(Rows(0)))
        Return returnValue
    End Function
    ''' <summary>
    ''' Field initializers run before this body, so lcl_ConnectionString already holds sConexion,
    ''' and the builder's string is used only when that is empty.
    ''' </summary>
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    Public Sub RecargaDatosTabla()
        ' Fill opens and closes oCon itself when it is closed, and errors reach the caller. The
        ' cursor becomes 0 or -1 with no row loaded, so MoveFirst must come before reading.
        Dim oDA As New SqlClient.SqlDataAdapter("SELECT * FROM TABMR", oCon)
        Datos.Clear()
        oDA.Fill(Datos)
        oDA.Dispose()
        oCon.Close()
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
End Class
