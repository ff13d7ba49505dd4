' Stand-in for ADOX (Microsoft ADO Ext. for DDL): Catalog.Create makes the .mdb as a SQLite file, Tables.Append creates each table in it.
Namespace Global.ADOX

    Public Enum DataTypeEnum
        adDouble = 5
        adVarWChar = 202
    End Enum

    Public Class Catalog
        Private lcl_Conexion As String = ""
        Private ReadOnly lcl_Tablas As New Tables(Me)

        Public ReadOnly Property Tables() As Tables
            Get
                Return lcl_Tablas
            End Get
        End Property

        Friend ReadOnly Property Conexion() As String
            Get
                Return lcl_Conexion
            End Get
        End Property

        ''' <summary>
        ''' Makes the empty file at Data Source (the path that System.IO finds, see
        ''' OleDbConnection.RutaArchivo) and keeps the string for Tables.Append.
        ''' </summary>
        Public Function Create(ByVal ConnectString As String) As Object
            lcl_Conexion = ConnectString
            Dim oCB As New System.Data.OleDb.OleDbConnectionStringBuilder(ConnectString)
            Global.Mono.Data.Sqlite.SqliteConnection.CreateFile(System.Data.OleDb.OleDbConnection.RutaArchivo(oCB.DataSource))
            Return Nothing
        End Function
    End Class

    Public Class Tables
        Private ReadOnly lcl_Catalogo As Catalog

        Friend Sub New(ByVal oCatalogo As Catalog)
            lcl_Catalogo = oCatalogo
        End Sub

        ''' <summary>
        ''' CREATE TABLE with the table's columns: adVarWChar as TEXT, adDouble as DOUBLE.
        ''' </summary>
        Public Sub Append(ByVal Item As Object)
            Dim oTabla As Table = CType(Item, Table)
            Dim sColumnas As New List(Of String)
            For Each oColumna As Column In oTabla.Columns.Lista
                sColumnas.Add("[" & oColumna.Name & "] " & If(oColumna.Type = DataTypeEnum.adDouble, "DOUBLE", "TEXT"))
            Next
            Using oCon As New System.Data.OleDb.OleDbConnection(lcl_Catalogo.Conexion)
                oCon.Open()
                Using oCmd As New System.Data.OleDb.OleDbCommand("CREATE TABLE [" & oTabla.Name & "] (" & String.Join(", ", sColumnas) & ")", oCon)
                    oCmd.ExecuteNonQuery()
                End Using
                oCon.Close()
            End Using
        End Sub
    End Class

    Public Class Table
        Public Property Name() As String = ""
        Public ReadOnly Property Columns() As New Columns
    End Class

    Public Class Columns
        Friend ReadOnly Lista As New List(Of Column)

        Public Sub Append(ByVal Item As Object, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
            Lista.Add(New Column With {.Name = CStr(Item), .Type = Type})
        End Sub
    End Class

    Public Class Column
        Public Property Name() As String = ""
        Public Property Type() As DataTypeEnum = DataTypeEnum.adVarWChar
    End Class

End Namespace
