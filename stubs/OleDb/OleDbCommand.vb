' Stand-in for System.Data.OleDb.OleDbCommand: Jet SQL runs on the SQLite file of the connection; "SELECT * FROM [Sheet$]" reads a workbook sheet through NPOI.
Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Inherits Common.DbCommand

        Private lcl_Texto As String = ""
        Private lcl_Conexion As OleDbConnection
        Private ReadOnly lcl_Parametros As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            lcl_Texto = If(cmdText, "")
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            lcl_Texto = If(cmdText, "")
            lcl_Conexion = connection
        End Sub

        Public Overrides Property CommandText() As String
            Get
                Return lcl_Texto
            End Get
            Set(ByVal value As String)
                lcl_Texto = If(value, "")
            End Set
        End Property

        Public Shadows Property Connection() As OleDbConnection
            Get
                Return lcl_Conexion
            End Get
            Set(ByVal value As OleDbConnection)
                lcl_Conexion = value
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return lcl_Parametros
            End Get
        End Property

        Protected Overrides Property DbConnection() As Common.DbConnection
            Get
                Return lcl_Conexion
            End Get
            Set(ByVal value As Common.DbConnection)
                lcl_Conexion = CType(value, OleDbConnection)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As Common.DbParameterCollection
            Get
                Return lcl_Parametros
            End Get
        End Property

        ''' <summary>
        ''' The transaction is kept but not given to the SQLite command; OleDbCommand runs inside
        ''' it, and throws if the connection has a pending transaction the command lacks.
        ''' </summary>
        Protected Overrides Property DbTransaction() As Common.DbTransaction

        ''' <summary>
        ''' The timeout is never passed on, so no command is cut short; OleDbCommand hands this
        ''' limit, 30 seconds by default, to the provider.
        ''' </summary>
        Public Overrides Property CommandTimeout() As Integer = 30

        ''' <summary>
        ''' Only text commands are run: StoredProcedure and TableDirect are still sent as SQL,
        ''' whereas OleDbCommand calls the procedure or reads the whole named table.
        ''' </summary>
        Public Overrides Property CommandType() As CommandType = CommandType.Text

        Public Overrides Property DesignTimeVisible() As Boolean

        Public Overrides Property UpdatedRowSource() As UpdateRowSource

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As Common.DbParameter
            Return New OleDbParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using oComando As Global.Mono.Data.Sqlite.SqliteCommand = ComandoSqlite()
                Return oComando.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using oComando As Global.Mono.Data.Sqlite.SqliteCommand = ComandoSqlite()
                Return oComando.ExecuteScalar()
            End Using
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As Common.DbDataReader
            If lcl_Conexion IsNot Nothing AndAlso lcl_Conexion.EsExcel Then
                Return LeeHoja().CreateDataReader()
            End If
            Return ComandoSqlite().ExecuteReader(behavior)
        End Function

        ''' <summary>
        ''' The command for the open data file. Each "?" outside quotes becomes @p0, @p1... and takes
        ''' the parameter at that position, as Jet binds them; a named parameter in the text binds by
        ''' its name.
        ''' </summary>
        Private Function ComandoSqlite() As Global.Mono.Data.Sqlite.SqliteCommand
            If lcl_Conexion Is Nothing OrElse lcl_Conexion.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("ExecuteNonQuery requiere una conexión abierta y disponible. El estado actual de la conexión es cerrado.")
            End If
            Dim oComando As Global.Mono.Data.Sqlite.SqliteCommand = lcl_Conexion.Sqlite.CreateCommand()
            Dim sTexto As New Text.StringBuilder
            Dim iMarcas As Integer = 0
            Dim bEnComillas As Boolean = False
            For Each cLetra As Char In TraduceJet(lcl_Texto)
                If cLetra = "'"c Then bEnComillas = Not bEnComillas
                If cLetra = "?"c AndAlso Not bEnComillas Then
                    sTexto.Append("@p" & iMarcas)
                    iMarcas += 1
                Else
                    sTexto.Append(cLetra)
                End If
            Next
            oComando.CommandText = sTexto.ToString
            For i As Integer = 0 To lcl_Parametros.Count - 1
                Dim sNombre As String = lcl_Parametros(i).ParameterName
                If i < iMarcas Then
                    sNombre = "@p" & i
                ElseIf sNombre = "" Then
                    Continue For
                ElseIf Not sNombre.StartsWith("@") Then
                    sNombre = "@" & sNombre
                End If
                oComando.Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter(sNombre, If(lcl_Parametros(i).Value, DBNull.Value)))
            Next
            Return oComando
        End Function

        ''' <summary>
        ''' Jet accepts "UPDATE T SET T.COL = ?"; SQLite takes no table name before a SET column, so
        ''' the prefix of the updated table is dropped.
        ''' </summary>
        Private Shared Function TraduceJet(ByVal sSql As String) As String
            Dim oUpdate As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(sSql, "^\s*UPDATE\s+\[?(\w+)\]?", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not oUpdate.Success Then Return sSql
            Return Text.RegularExpressions.Regex.Replace(sSql, "\[?\b" & oUpdate.Groups(1).Value & "\]?\.(?=\[?\w)", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' "SELECT * FROM [Hoja1$]": the named sheet of the workbook, its first row giving the column
        ''' names (blank ones become F1, F2...). A column whose cells are all numbers is Double,
        ''' any other is String; blank cells are DBNull.
        ''' </summary>
        Private Function LeeHoja() As DataTable
            ' Only the sheet name is read from the text, so a column list, WHERE or ORDER BY is
            ' ignored and the whole sheet returns; Jet runs the full query.
            Dim oHoja As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(lcl_Texto, "FROM\s+\[(.+?)\$\]", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim sHoja As String = If(oHoja.Success, oHoja.Groups(1).Value, "")
            Dim oLibro As Global.NPOI.SS.UserModel.IWorkbook
            Using oArchivo As New IO.FileStream(lcl_Conexion.Archivo, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                oLibro = Global.NPOI.SS.UserModel.WorkbookFactory.Create(oArchivo)
            End Using
            Dim oSheet As Global.NPOI.SS.UserModel.ISheet = oLibro.GetSheet(sHoja)
            If oSheet Is Nothing Then
                Throw New Exception("El motor de base de datos Microsoft Jet no pudo encontrar el objeto '" & sHoja & "$'.")
            End If
            Dim oFormato As New Global.NPOI.SS.UserModel.DataFormatter
            Dim oEvaluador As Global.NPOI.SS.UserModel.IFormulaEvaluator = oLibro.GetCreationHelper().CreateFormulaEvaluator()
            Dim oTabla As New DataTable(sHoja & "$")
            Dim oTitulos As Global.NPOI.SS.UserModel.IRow = oSheet.GetRow(oSheet.FirstRowNum)
            If oTitulos Is Nothing Then Return oTabla
            Dim iColumnas As Integer = oTitulos.LastCellNum
            Dim bNumerica(iColumnas - 1) As Boolean
            For iCol As Integer = 0 To iColumnas - 1
                Dim sTitulo As String = ""
                If oTitulos.GetCell(iCol) IsNot Nothing Then sTitulo = oFormato.FormatCellValue(oTitulos.GetCell(iCol)).Trim
                If sTitulo = "" OrElse oTabla.Columns.Contains(sTitulo) Then sTitulo = "F" & (iCol + 1)
                ' Every data row decides the type here; the Jet and ACE Excel drivers check only
                ' the first rows, eight by default, and take the most common type.
                bNumerica(iCol) = True
                Dim bAlguna As Boolean = False
                For iFila As Integer = oSheet.FirstRowNum + 1 To oSheet.LastRowNum
                    Dim oCelda As Global.NPOI.SS.UserModel.ICell = If(oSheet.GetRow(iFila) Is Nothing, Nothing, oSheet.GetRow(iFila).GetCell(iCol))
                    If EsVacia(oCelda) Then Continue For
                    bAlguna = True
                    If Not EsNumero(oCelda) Then bNumerica(iCol) = False : Exit For
                Next
                If Not bAlguna Then bNumerica(iCol) = False
                oTabla.Columns.Add(sTitulo, If(bNumerica(iCol), GetType(Double), GetType(String)))
            Next
            For iFila As Integer = oSheet.FirstRowNum + 1 To oSheet.LastRowNum
                Dim oFila As Global.NPOI.SS.UserModel.IRow = oSheet.GetRow(iFila)
                If oFila Is Nothing Then Continue For
                Dim oValores(iColumnas - 1) As Object
                Dim bVacia As Boolean = True
                For iCol As Integer = 0 To iColumnas - 1
                    Dim oCelda As Global.NPOI.SS.UserModel.ICell = oFila.GetCell(iCol)
                    If EsVacia(oCelda) Then
                        oValores(iCol) = DBNull.Value
                    ElseIf bNumerica(iCol) Then
                        oValores(iCol) = oCelda.NumericCellValue
                        bVacia = False
                    Else
                        oValores(iCol) = oFormato.FormatCellValue(oCelda, oEvaluador)
                        bVacia = False
                    End If
                Next
                If Not bVacia Then oTabla.Rows.Add(oValores)
            Next
            oTabla.AcceptChanges()
            Return oTabla
        End Function

        Private Shared Function EsVacia(ByVal oCelda As Global.NPOI.SS.UserModel.ICell) As Boolean
            If oCelda Is Nothing Then Return True
            If oCelda.CellType = Global.NPOI.SS.UserModel.CellType.Blank Then Return True
            Return oCelda.CellType = Global.NPOI.SS.UserModel.CellType.String AndAlso oCelda.StringCellValue.Trim = ""
        End Function

        Private Shared Function EsNumero(ByVal oCelda As Global.NPOI.SS.UserModel.ICell) As Boolean
            If oCelda.CellType = Global.NPOI.SS.UserModel.CellType.Numeric Then Return True
            Return oCelda.CellType = Global.NPOI.SS.UserModel.CellType.Formula AndAlso oCelda.CachedFormulaResultType = Global.NPOI.SS.UserModel.CellType.Numeric
        End Function

    End Class

End Namespace
