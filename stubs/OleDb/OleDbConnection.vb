' Stand-in for System.Data.OleDb.OleDbConnection: a Jet .mdb is a SQLite file (Mono.Data.Sqlite); "Excel 8.0" reads a workbook through NPOI.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Inherits Common.DbConnection

        Private lcl_ConnectionString As String = ""
        Private lcl_Estado As ConnectionState = ConnectionState.Closed
        ''' <summary>
        ''' Open connection to the data file; Nothing while closed or for an Excel workbook.
        ''' </summary>
        Friend Sqlite As Global.Mono.Data.Sqlite.SqliteConnection
        ''' <summary>
        ''' Set by Open when Extended Properties name Excel; Archivo is then the workbook.
        ''' </summary>
        Friend EsExcel As Boolean
        Friend Archivo As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            lcl_ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return lcl_ConnectionString
            End Get
            Set(ByVal value As String)
                lcl_ConnectionString = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return lcl_Estado
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return New OleDbConnectionStringBuilder(lcl_ConnectionString).DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides Sub Open()
            If lcl_Estado = ConnectionState.Open Then
                Throw New InvalidOperationException("La conexión no se cerró. El estado actual de la conexión es abierto.")
            End If
            Dim oCB As New OleDbConnectionStringBuilder(lcl_ConnectionString)
            Archivo = RutaArchivo(oCB.DataSource)
            EsExcel = oCB.LeeClave("Extended Properties").IndexOf("Excel", StringComparison.OrdinalIgnoreCase) >= 0
            If Not EsExcel Then
                ' Like Jet, a missing file is an error instead of a new empty database.
                Dim oSqliteCB As New Global.Mono.Data.Sqlite.SqliteConnectionStringBuilder
                oSqliteCB.DataSource = Archivo
                oSqliteCB.FailIfMissing = True
                Sqlite = New Global.Mono.Data.Sqlite.SqliteConnection(oSqliteCB.ConnectionString)
                Sqlite.Open()
            End If
            lcl_Estado = ConnectionState.Open
        End Sub

        Public Overrides Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Close()
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
            lcl_Estado = ConnectionState.Closed
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As Common.DbTransaction
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As Common.DbCommand
            Return New OleDbCommand("", Me)
        End Function

        ''' <summary>
        ''' The file that System.IO finds for the path under MONO_IOMAP=all: "\" becomes "/". When
        ''' System.IO finds it under another case, each part takes the name on disk that matches it
        ''' ignoring case. A file that System.IO does not find keeps the path as given.
        ''' </summary>
        Friend Shared Function RutaArchivo(ByVal sRuta As String) As String
            Dim sNormal As String = If(sRuta, "").Replace("\", "/")
            If Not IO.File.Exists(sRuta) Then Return sNormal
            Dim sActual As String = If(sNormal.StartsWith("/"), "/", "")
            For Each sParte As String In sNormal.Split("/"c)
                If sParte = "" Then Continue For
                Dim sNombre As String = sParte
                Dim sCarpeta As String = If(sActual = "", ".", sActual)
                If sParte <> "." AndAlso sParte <> ".." AndAlso IO.Directory.Exists(sCarpeta) Then
                    Dim bExacto As Boolean = False
                    Dim sParecido As String = Nothing
                    For Each sEntrada As String In IO.Directory.GetFileSystemEntries(sCarpeta)
                        Dim sEnDisco As String = IO.Path.GetFileName(sEntrada)
                        If sEnDisco = sParte Then bExacto = True : Exit For
                        If sParecido Is Nothing AndAlso String.Equals(sEnDisco, sParte, StringComparison.OrdinalIgnoreCase) Then sParecido = sEnDisco
                    Next
                    If Not bExacto AndAlso sParecido IsNot Nothing Then sNombre = sParecido
                End If
                sActual = If(sActual = "", sNombre, IO.Path.Combine(sActual, sNombre))
            Next
            Return sActual
        End Function

    End Class

End Namespace
