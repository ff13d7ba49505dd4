''' <summary>
''' Keeps an in-memory copy of the MAEST table in the DataTable Datos and shows one row at a time
''' through a cursor. The Move methods, Indice and Buscar choose a row, and CargaDatos copies that
''' row's values into private fields, which the column properties read. Rows come either from
''' RecargaDatosTabla, which runs a fixed nine-column select, or from any select passed to
''' EjecutaQry; EjecutaQry also runs insert, update and delete text. Agregar writes the current
''' field values as a new database row and then either appends them to Datos or reloads Datos. All
''' database work goes through the one SqlConnection oCon, which each database method closes on a
''' normal return. The cursor, the cached record count and the field values are updated by separate
''' calls, so after loading data a caller moves the cursor and calls CuentaRegistros itself.
''' </summary>
Public Class clsTablaMAEST
    'Objetos y Variables Locales
	Private lcl_ConnectionString As String = ModuloGeneral.sConexion
	''' <summary>
	''' Exposed only through Tabla; the SQL text in this class names MAEST directly instead of
	''' reading this field.
	''' </summary>
	Private lcl_Tabla As String = "MAEST"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
	''' <summary>
	''' -1 means there is no current row. RecargaDatosTabla sets it to 0 or -1, and the Move methods
	''' and the Indice setter change it; Buscar and EjecutaQry leave it as it is.
	''' </summary>
	Private lcl_Indice As Integer = -1
	Private lcl_Total As Integer
    ''' <summary>
    ''' Cached row count that the Indice setter uses as its upper bound. Only RecargaDatosTabla and
    ''' CuentaRegistros refresh it, so it can fall behind Datos after EjecutaQry or after an
    ''' in-memory append by Agregar.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF are set only by the four Move methods; loading data, Buscar and the Indice
    ''' setter leave them unchanged.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' CargaDatos never reads an EMPRESA column, so this keeps the "" from LimpiaDatos unless a
    ''' caller sets EMPRESA before Agregar.
    ''' </summary>
    Private lcl_EMPRESA As String
    Private lcl_KOSU As String
    Private lcl_KOBO As String
    Private lcl_KOPR As String
    ''' <summary>
    ''' The numeric fields hold the current row. CargaDatos fills only STFI1, STDV1, STOCNV1 and,
    ''' when that column exists, STOCNV1C; the others stay at 0 from LimpiaDatos unless they are set
    ''' through their properties.
    ''' </summary>
    Private lcl_STFI1 As Double
    Private lcl_STDV1 As Double
    Private lcl_STOCNV1 As Double
    Private lcl_STFI2 As Double
    Private lcl_STDV2 As Double
    Private lcl_STOCNV2 As Double
    Private lcl_STDV1C As Double
    Private lcl_STOCNV1C As Double
    Private lcl_STDV2C As Double
    Private lcl_STOCNV2C As Double
    Private lcl_DESPNOFAC1 As Double
    Private lcl_DESPNOFAC2 As Double
    Private lcl_RECENOFAC1 As Double
    Private lcl_RECENOFAC2 As Double
    Private lcl_STTR1 As Double
    Private lcl_STTR2 As Double
    Private lcl_PRESALCLI1 As Double
    Private lcl_PRESALCLI2 As Double
    Private lcl_PRESDEPRO1 As Double
    Private lcl_PRESDEPRO2 As Double
    Private lcl_CONSALCLI1 As Double
    Private lcl_CONSALCLI2 As Double
    Private lcl_CONSDEPRO1 As Double
    Private lcl_CONSDEPRO2 As Double
    Private lcl_DEVENGNCV1 As Double
    Private lcl_DEVENGNCV2 As Double
    Private lcl_DEVENGNCC1 As Double
    Private lcl_DEVENGNCC2 As Double
    Private lcl_DEVSINNCV1 As Double
    Private lcl_DEVSINNCV2 As Double
    Private lcl_DEVSINNCC1 As Double
    Private lcl_DEVSINNCC2 As Double
    Private lcl_STENFAB1 As Double
    Private lcl_STENFAB2 As Double
    Private lcl_STREQFAB1 As Double
    Private lcl_STREQFAB2 As Double

	'Otros objetos a usar
	Private lcl_Codigo As String
	''' <summary>
	''' Codigo and Sucursal are not filled from Datos; they supply the Codigo and Sucursal
	''' parameters that EjecutaQry attaches to a select, with Nothing sent as "".
	''' </summary>
	Private lcl_Sucursal As String
	''' <summary>
	''' This select has no EMPRESA column, so Datos loaded with it lacks EMPRESA, and that sends
	''' Agregar to its reload branch.
	''' </summary>
	Private sQryGeneral As String = "SELECT KOSU, KOBO, KOPR, STFI1, STDV1, STOCNV1, STFI2, STDV2, STOCNV2 FROM MAEST"
	
	'Objetos de la clase
    Public Datos As New DataTable()
	''' <summary>
	''' Shared by every database method. It is opened and closed inside each call, so its
	''' ConnectionString can be changed between calls.
	''' </summary>
	Public oCon As SqlClient.SqlConnection = New SqlClient.SqlConnection
	'Adicionan nuevos registros
    Private lcl_Nuevo As Boolean = False
    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar; Agregar clears it only when it appends the row
    ''' to Datos in memory.
    ''' </summary>
    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Blanks the field values so the caller can fill them before Agregar; Datos and the cursor
    ''' index are left alone.
    ''' </summary>
    Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    Sub Cancelar()
		lcl_Nuevo = False
		LimpiaDatos()
		' The current row is reloaded into the fields; Datos keeps its rows.
		CargaDatos(lcl_Indice)
	End Sub


    ''' <summary>
    ''' Reads Datos live, unlike CantidadRegistros, which is a cached count.
    ''' </summary>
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
			' Only values above CantidadRegistros are refused. The index is stored before
			' CargaDatos checks it against Datos, so an index outside the rows, or a negative one,
			' is kept while the fields come back empty.
			If value > lcl_CantidadRegistros then Exit Property
			lcl_Indice = value
			CargaDatos(value)
        End Set
    End Property
    ''' <summary>
    ''' Clears the fields first, so an empty table or an index outside 0..Rows.Count-1 leaves every
    ''' field blank. Datos must contain the KOSU, KOBO, KOPR, STFI1, STDV1 and STOCNV1 columns, or
    ''' the row lookup throws. The cursor index is not changed here.
    ''' </summary>
    Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' IIf evaluates both arguments, which does no harm here because reading a DBNull cell
        ' succeeds. DBNull becomes "" or 0, and any other value is converted implicitly to the
        ' field's type.
        lcl_KOSU = IIf(IsDBNull(Datos.Rows(vIndice)("KOSU")), "", Datos.Rows(vIndice)("KOSU"))
        lcl_KOBO = IIf(IsDBNull(Datos.Rows(vIndice)("KOBO")), "", Datos.Rows(vIndice)("KOBO"))
        lcl_KOPR = IIf(IsDBNull(Datos.Rows(vIndice)("KOPR")), "", Datos.Rows(vIndice)("KOPR"))
        lcl_STFI1 = IIf(IsDBNull(Datos.Rows(vIndice)("STFI1")), 0, Datos.Rows(vIndice)("STFI1"))
        lcl_STDV1 = IIf(IsDBNull(Datos.Rows(vIndice)("STDV1")), 0, Datos.Rows(vIndice)("STDV1"))
        lcl_STOCNV1 = IIf(IsDBNull(Datos.Rows(vIndice)("STOCNV1")), 0, Datos.Rows(vIndice)("STOCNV1"))
        ' STOCNV1C is read only when the loaded query returned it, since the select in sQryGeneral
        ' does not include it.
        If Datos.Columns.Contains("STOCNV1C") Then lcl_STOCNV1C = IIf(IsDBNull(Datos.Rows(vIndice)("STOCNV1C")), 0, Datos.Rows(vIndice)("STOCNV1C"))
    End Sub
    ''' <summary>
    ''' With 3 rows and the index at 2, EOF becomes True and nothing is reloaded; at 1 the index
    ''' moves to 2 and that row is loaded. On an empty table Rows.Count-1 is -1, so an index of -1
    ''' also gives EOF.
    ''' </summary>
    Sub MoveNext()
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
    Sub MovePrevious()
        ' At index 0, or at -1 when nothing is loaded, this only sets BOF; the index and the
        ' fields stay as they were.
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
    Sub MoveLast()
        ' On an empty table both flags are set and the index and fields are not touched; MoveFirst
        ' below behaves the same way.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = Datos.Rows.Count - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = 0
            CargaDatos(lcl_Indice)
        End If
    End Sub
    ''' <summary>
    ''' Resets every row field, EMPRESA included, but not Codigo, Sucursal, the cursor index or the
    ''' BOF/EOF flags.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_EMPRESA = ""
        lcl_KOSU = ""
        lcl_KOBO = ""
        lcl_KOPR = ""
        lcl_STFI1 = 0
        lcl_STDV1 = 0
        lcl_STOCNV1 = 0
        lcl_STFI2 = 0
        lcl_STDV2 = 0
        lcl_STOCNV2 = 0
        lcl_STDV1C = 0
        lcl_STOCNV1C = 0
        lcl_STDV2C = 0
        lcl_STOCNV2C = 0
        lcl_DESPNOFAC1 = 0
        lcl_DESPNOFAC2 = 0
        lcl_RECENOFAC1 = 0
        lcl_RECENOFAC2 = 0
        lcl_STTR1 = 0
        lcl_STTR2 = 0
        lcl_PRESALCLI1 = 0
        lcl_PRESALCLI2 = 0
        lcl_PRESDEPRO1 = 0
        lcl_PRESDEPRO2 = 0
        lcl_CONSALCLI1 = 0
        lcl_CONSALCLI2 = 0
        lcl_CONSDEPRO1 = 0
        lcl_CONSDEPRO2 = 0
        lcl_DEVENGNCV1 = 0
        lcl_DEVENGNCV2 = 0
        lcl_DEVENGNCC1 = 0
        lcl_DEVENGNCC2 = 0
        lcl_DEVSINNCV1 = 0
        lcl_DEVSINNCV2 = 0
        lcl_DEVSINNCC1 = 0
        lcl_DEVSINNCC2 = 0
        lcl_STENFAB1 = 0
        lcl_STENFAB2 = 0
        lcl_STREQFAB1 = 0
        lcl_STREQFAB2 = 0
    End Sub
    Public Property Codigo() As String
        Get
            Return lcl_Codigo
        End Get
        Set(ByVal value As String)
            lcl_Codigo = value
        End Set
    End Property
    Public Property Sucursal() As String
        Get
            Return lcl_Sucursal
        End Get
        Set(ByVal value As String)
            lcl_Sucursal = value
        End Set
    End Property
#Region "Propiedades de Columnas de la Base de Datos"
    Public Property EMPRESA() As String
        Get
            Return lcl_EMPRESA
        End Get
        Set(ByVal value As String)
            lcl_EMPRESA = value
        End Set
    End Property
    Public Property KOSU() As String
        Get
            Return lcl_KOSU
        End Get
        Set(ByVal value As String)
            lcl_KOSU = value
        End Set
    End Property
    Public Property KOBO() As String
        Get
            Return lcl_KOBO
        End Get
        Set(ByVal value As String)
            lcl_KOBO = value
        End Set
    End Property
    Public Property KOPR() As String
        Get
            Return lcl_KOPR
        End Get
        Set(ByVal value As String)
            lcl_KOPR = value
        End Set
    End Property
    Public Property STFI1() As Double
        Get
            Return lcl_STFI1
        End Get
        Set(ByVal value As Double)
            lcl_STFI1 = value
        End Set
    End Property
    Public Property STDV1() As Double
        Get
            Return lcl_STDV1
        End Get
        Set(ByVal value As Double)
            lcl_STDV1 = value
        End Set
    End Property
    Public Property STOCNV1() As Double
        Get
            Return lcl_STOCNV1
        End Get
        Set(ByVal value As Double)
            lcl_STOCNV1 = value
        End Set
    End Property
    Public Property STFI2() As Double
        Get
            Return lcl_STFI2
        End Get
        Set(ByVal value As Double)
            lcl_STFI2 = value
        End Set
    End Property
    Public Property STDV2() As Double
        Get
            Return lcl_STDV2
        End Get
        Set(ByVal value As Double)
            lcl_STDV2 = value
        End Set
    End Property
    Public Property STOCNV2() As Double
        Get
            Return lcl_STOCNV2
        End Get
        Set(ByVal value As Double)
            lcl_STOCNV2 = value
        End Set
    End Property
    Public Property STDV1C() As Double
        Get
            Return lcl_STDV1C
        End Get
        Set(ByVal value As Double)
            lcl_STDV1C = value
        End Set
    End Property
    Public Property STOCNV1C() As Double
        Get
            Return lcl_STOCNV1C
        End Get
        Set(ByVal value As Double)
            lcl_STOCNV1C = value
        End Set
    End Property
    Public Property STDV2C() As Double
        Get
            Return lcl_STDV2C
        End Get
        Set(ByVal value As Double)
            lcl_STDV2C = value
        End Set
    End Property
    Public Property STOCNV2C() As Double
        Get
            Return lcl_STOCNV2C
        End Get
        Set(ByVal value As Double)
            lcl_STOCNV2C = value
        End Set
    End Property
    Public Property DESPNOFAC1() As Double
        Get
            Return lcl_DESPNOFAC1
        End Get
        Set(ByVal value As Double)
            lcl_DESPNOFAC1 = value
        End Set
    End Property
    Public Property DESPNOFAC2() As Double
        Get
            Return lcl_DESPNOFAC2
        End Get
        Set(ByVal value As Double)
            lcl_DESPNOFAC2 = value
        End Set
    End Property
    Public Property RECENOFAC1() As Double
        Get
            Return lcl_RECENOFAC1
        End Get
        Set(ByVal value As Double)
            lcl_RECENOFAC1 = value
        End Set
    End Property
    Public Property RECENOFAC2() As Double
        Get
            Return lcl_RECENOFAC2
        End Get
        Set(ByVal value As Double)
            lcl_RECENOFAC2 = value
        End Set
    End Property
    Public Property STTR1() As Double
        Get
            Return lcl_STTR1
        End Get
        Set(ByVal value As Double)
            lcl_STTR1 = value
        End Set
    End Property
    Public Property STTR2() As Double
        Get
            Return lcl_STTR2
        End Get
        Set(ByVal value As Double)
            lcl_STTR2 = value
        End Set
    End Property
    Public Property PRESALCLI1() As Double
        Get
            Return lcl_PRESALCLI1
        End Get
        Set(ByVal value As Double)
            lcl_PRESALCLI1 = value
        End Set
    End Property
    Public Property PRESALCLI2() As Double
        Get
            Return lcl_PRESALCLI2
        End Get
        Set(ByVal value As Double)
            lcl_PRESALCLI2 = value
        End Set
    End Property
    Public Property PRESDEPRO1() As Double
        Get
            Return lcl_PRESDEPRO1
        End Get
        Set(ByVal value As Double)
            lcl_PRESDEPRO1 = value
        End Set
    End Property
    Public Property PRESDEPRO2() As Double
        Get
            Return lcl_PRESDEPRO2
        End Get
        Set(ByVal value As Double)
            lcl_PRESDEPRO2 = value
        End Set
    End Property
    Public Property CONSALCLI1() As Double
        Get
            Return lcl_CONSALCLI1
        End Get
        Set(ByVal value As Double)
            lcl_CONSALCLI1 = value
        End Set
    End Property
    Public Property CONSALCLI2() As Double
        Get
            Return lcl_CONSALCLI2
        End Get
        Set(ByVal value As Double)
            lcl_CONSALCLI2 = value
        End Set
    End Property
    Public Property CONSDEPRO1() As Double
        Get
            Return lcl_CONSDEPRO1
        End Get
        Set(ByVal value As Double)
            lcl_CONSDEPRO1 = value
        End Set
    End Property
    Public Property CONSDEPRO2() As Double
        Get
            Return lcl_CONSDEPRO2
        End Get
        Set(ByVal value As Double)
            lcl_CONSDEPRO2 = value
        End Set
    End Property
    Public Property DEVENGNCV1() As Double
        Get
            Return lcl_DEVENGNCV1
        End Get
        Set(ByVal value As Double)
            lcl_DEVENGNCV1 = value
        End Set
    End Property
    Public Property DEVENGNCV2() As Double
        Get
            Return lcl_DEVENGNCV2
        End Get
        Set(ByVal value As Double)
            lcl_DEVENGNCV2 = value
        End Set
    End Property
    Public Property DEVENGNCC1() As Double
        Get
            Return lcl_DEVENGNCC1
        End Get
        Set(ByVal value As Double)
            lcl_DEVENGNCC1 = value
        End Set
    End Property
    Public Property DEVENGNCC2() As Double
        Get
            Return lcl_DEVENGNCC2
        End Get
        Set(ByVal value As Double)
            lcl_DEVENGNCC2 = value
        End Set
    End Property
    Public Property DEVSINNCV1() As Double
        Get
            Return lcl_DEVSINNCV1
        End Get
        Set(ByVal value As Double)
            lcl_DEVSINNCV1 = value
        End Set
    End Property
    Public Property DEVSINNCV2() As Double
        Get
            Return lcl_DEVSINNCV2
        End Get
        Set(ByVal value As Double)
            lcl_DEVSINNCV2 = value
        End Set
    End Property
    Public Property DEVSINNCC1() As Double
        Get
            Return lcl_DEVSINNCC1
        End Get
        Set(ByVal value As Double)
            lcl_DEVSINNCC1 = value
        End Set
    End Property
    Public Property DEVSINNCC2() As Double
        Get
            Return lcl_DEVSINNCC2
        End Get
        Set(ByVal value As Double)
            lcl_DEVSINNCC2 = value
        End Set
    End Property
    Public Property STENFAB1() As Double
        Get
            Return lcl_STENFAB1
        End Get
        Set(ByVal value As Double)
            lcl_STENFAB1 = value
        End Set
    End Property
    Public Property STENFAB2() As Double
        Get
            Return lcl_STENFAB2
        End Get
        Set(ByVal value As Double)
            lcl_STENFAB2 = value
        End Set
    End Property
    Public Property STREQFAB1() As Double
        Get
            Return lcl_STREQFAB1
        End Get
        Set(ByVal value As Double)
            lcl_STREQFAB1 = value
        End Set
    End Property
    Public Property STREQFAB2() As Double
        Get
            Return lcl_STREQFAB2
        End Get
        Set(ByVal value As Double)
            lcl_STREQFAB2 = value
        End Set
    End Property
#End Region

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
            ' The OleDb builder is used only to pull the Provider and Data Source keywords out of
            ' the string into ProveedorDeDatos and DireccionDatos; oCon receives the string
            ' unchanged.
            Dim oConStrBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oConStrBuilder.Provider
            lcl_DireccionDatos = oConStrBuilder.DataSource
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
            ' SqlClient takes no provider keyword, so the value is only stored and the other
            ' keywords of the previous connection string are kept. DireccionDatos keeps them too.
            Dim oConStrBuilder As New SqlClient.SqlConnectionStringBuilder(lcl_ConnectionString)
            ' Passing through SqlConnectionStringBuilder rewrites the stored string in that
            ' builder's normalized keyword form.
            lcl_ConnectionString = oConStrBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            ' Only the Data Source keyword is replaced. For example, "Data Source=A;Initial
            ' Catalog=B" set to "C" becomes "Data Source=C;Initial Catalog=B".
            lcl_DireccionDatos = value
            Dim oConStrBuilder As New SqlClient.SqlConnectionStringBuilder(lcl_ConnectionString)
            oConStrBuilder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = oConStrBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' Extra text that EjecutaQry or RecargaDatosTabla appends once to the connection string and
    ''' then clears. The join is plain concatenation, so the text needs its own leading ";" unless
    ''' the string already ends with one.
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
    ''' Returns the number of matching rows and loads the first match into the fields. lcl_Indice
    ''' and the BOF/EOF flags are not moved, so a later MoveNext continues from the earlier
    ''' position. This string overload blanks the fields when nothing matches.
    ''' </summary>
    Public Overloads Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim iCantidad As Integer
        Dim lista() As DataRow

		' The column name is bracketed and single quotes are doubled. For example, "O'Neil" on
		' KOPR gives the filter [KOPR] = 'O''Neil'.
		lista = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
		iCantidad = lista.Count
        If iCantidad > 0 Then
            'Lo encontró, se posiciona sobre el registro
            CargaDatos(Datos.Rows.IndexOf(lista(0)))
        Else
			LimpiaDatos()
		End If

        Return iCantidad
    End Function

    ''' <summary>
    ''' The Integer, Long and Double overloads work the same way as the string overload, except that
    ''' they leave the fields as they were when nothing matches.
    ''' </summary>
    Public Overloads Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim iCantidad As Integer
        Dim lista() As DataRow

        lista = Datos.Select("[" & sCampo & "] = " & iValorClave)
        iCantidad = lista.Count
        If iCantidad > 0 Then
            'Lo encontró, se posiciona sobre el registro
            CargaDatos(Datos.Rows.IndexOf(lista(0)))
        End If

        Return iCantidad
    End Function
    Public Overloads Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim iCantidad As Integer
        Dim lista() As DataRow

        lista = Datos.Select("[" & sCampo & "] = " & lValorClave)
        iCantidad = lista.Count
        If iCantidad > 0 Then
            'Lo encontró, se posiciona sobre el registro
            CargaDatos(Datos.Rows.IndexOf(lista(0)))
        End If

        Return iCantidad
    End Function
    Public Overloads Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim iCantidad As Integer
        Dim lista() As DataRow

        ' CorrigeDecimal gives the filter a dot separator under any culture; for example, 2.5
        ' becomes [STFI1] = 2.5 even where the culture writes 2,5.
        lista = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        iCantidad = lista.Count
        If iCantidad > 0 Then
            'Lo encontró, se posiciona sobre el registro
            CargaDatos(Datos.Rows.IndexOf(lista(0)))
        End If

        Return iCantidad
    End Function

    ''' <summary>
    ''' Returns the first column of the last row plus one, so 41 gives 42; an empty table gives 0.
    ''' The cell value is converted late-bound, so it must be numeric or numeric text.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim Indice As Integer = 0
        If Datos.Rows.Count = 0 Then
            Indice = 0
        Else
            Indice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If
        Return Indice
    End Function
    ''' <summary>
    ''' Returns the number of rows inserted, or 0 when the insert threw. The four key strings go as
    ''' parameters and the 36 numbers are written into the SQL text.
    ''' </summary>
    Public Function Agregar() As Integer
		'Prepara adaptador y comando
		oCon.Open()
		Dim oCmd As New SqlClient.SqlDataAdapter("", oCon)
		
		' Each number is written as a literal through CorrigeDecimal, so the server always sees a
		' dot decimal separator whatever the client culture.
		oCmd.InsertCommand = New SqlClient.SqlCommand("INSERT INTO MAEST (EMPRESA,KOSU,KOBO,KOPR,STFI1,STDV1,STOCNV1,STFI2,STDV2,STOCNV2,STDV1C,STOCNV1C,STDV2C,STOCNV2C,DESPNOFAC1,DESPNOFAC2,RECENOFAC1,RECENOFAC2,STTR1,STTR2,PRESALCLI1,PRESALCLI2,PRESDEPRO1,PRESDEPRO2,CONSALCLI1,CONSALCLI2,CONSDEPRO1,CONSDEPRO2,DEVENGNCV1,DEVENGNCV2,DEVENGNCC1,DEVENGNCC2,DEVSINNCV1,DEVSINNCV2,DEVSINNCC1,DEVSINNCC2,STENFAB1,STENFAB2,STREQFAB1,STREQFAB2)VALUES(@EMPRESA,@KOSU,@KOBO,@KOPR," & CorrigeDecimal(lcl_STFI1) & "," & CorrigeDecimal(lcl_STDV1) & "," & CorrigeDecimal(lcl_STOCNV1) & "," & CorrigeDecimal(lcl_STFI2) & "," & CorrigeDecimal(lcl_STDV2) & "," & CorrigeDecimal(lcl_STOCNV2) & "," & CorrigeDecimal(lcl_STDV1C) & "," & CorrigeDecimal(lcl_STOCNV1C) & "," & CorrigeDecimal(lcl_STDV2C) & "," & CorrigeDecimal(lcl_STOCNV2C) & "," & CorrigeDecimal(lcl_DESPNOFAC1) & "," & CorrigeDecimal(lcl_DESPNOFAC2) & "," & CorrigeDecimal(lcl_RECENOFAC1) & "," & CorrigeDecimal(lcl_RECENOFAC2) & "," & CorrigeDecimal(lcl_STTR1) & "," & CorrigeDecimal(lcl_STTR2) & "," & CorrigeDecimal(lcl_PRESALCLI1) & "," & CorrigeDecimal(lcl_PRESALCLI2) & "," & CorrigeDecimal(lcl_PRESDEPRO1) & "," & CorrigeDecimal(lcl_PRESDEPRO2) & "," & CorrigeDecimal(lcl_CONSALCLI1) & "," & CorrigeDecimal(lcl_CONSALCLI2) & "," & CorrigeDecimal(lcl_CONSDEPRO1) & "," & CorrigeDecimal(lcl_CONSDEPRO2) & "," & CorrigeDecimal(lcl_DEVENGNCV1) & "," & CorrigeDecimal(lcl_DEVENGNCV2) & "," & CorrigeDecimal(lcl_DEVENGNCC1) & "," & CorrigeDecimal(lcl_DEVENGNCC2) & "," & CorrigeDecimal(lcl_DEVSINNCV1) & "," & CorrigeDecimal(lcl_DEVSINNCV2) & "," & CorrigeDecimal(lcl_DEVSINNCC1) & "," & CorrigeDecimal(lcl_DEVSINNCC2) & "," & CorrigeDecimal(lcl_STENFAB1) & "," & CorrigeDecimal(lcl_STENFAB2) & "," & CorrigeDecimal(lcl_STREQFAB1) & "," & CorrigeDecimal(lcl_STREQFAB2) & ")", oCon)
		' If(x, "") sends Nothing as an empty string.
		oCmd.InsertCommand.Parameters.AddWithValue("@EMPRESA", If(lcl_EMPRESA, ""))
		oCmd.InsertCommand.Parameters.AddWithValue("@KOSU", If(lcl_KOSU, ""))
		oCmd.InsertCommand.Parameters.AddWithValue("@KOBO", If(lcl_KOBO, ""))
		oCmd.InsertCommand.Parameters.AddWithValue("@KOPR", If(lcl_KOPR, ""))
		
		'Actualiza la Base de Datos
		Dim i As Integer
        Try
			i = oCmd.InsertCommand.ExecuteNonQuery()
		Catch ex As Exception
			MsgBox(ex.Message)
			i = 0
		End Try
		oCmd.Dispose()
		oCon.Close()
		' When the insert did not run, Datos is left as it was.
		If i = 0 Then Return i
		' An empty table, or one loaded by RecargaDatosTabla without the EMPRESA column, is reread
		' from the database, which brings in the new row, and the cursor goes to the first row.
		' Otherwise the row is appended in memory without rereading.
		' lcl_Nuevo is reset only in that second branch.
		If Datos.Rows.Count = 0 OrElse Not Datos.Columns.Contains("EMPRESA") Then
            RecargaDatosTabla()
            MoveFirst()
		Else
			'Actualiza el Almacen de Datos del Objeto
			Dim oFila As DataRow = Datos.NewRow()
			' The append branch expects Datos to hold all 40 inserted columns; assigning any
			' column that is missing throws.
			oFila.BeginEdit()
			oFila("EMPRESA") = lcl_EMPRESA
			oFila("KOSU") = lcl_KOSU
			oFila("KOBO") = lcl_KOBO
			oFila("KOPR") = lcl_KOPR
			oFila("STFI1") = lcl_STFI1
			oFila("STDV1") = lcl_STDV1
			oFila("STOCNV1") = lcl_STOCNV1
			oFila("STFI2") = lcl_STFI2
			oFila("STDV2") = lcl_STDV2
			oFila("STOCNV2") = lcl_STOCNV2
			oFila("STDV1C") = lcl_STDV1C
			oFila("STOCNV1C") = lcl_STOCNV1C
			oFila("STDV2C") = lcl_STDV2C
			oFila("STOCNV2C") = lcl_STOCNV2C
			oFila("DESPNOFAC1") = lcl_DESPNOFAC1
			oFila("DESPNOFAC2") = lcl_DESPNOFAC2
			oFila("RECENOFAC1") = lcl_RECENOFAC1
			oFila("RECENOFAC2") = lcl_RECENOFAC2
			oFila("STTR1") = lcl_STTR1
			oFila("STTR2") = lcl_STTR2
			oFila("PRESALCLI1") = lcl_PRESALCLI1
			oFila("PRESALCLI2") = lcl_PRESALCLI2
			oFila("PRESDEPRO1") = lcl_PRESDEPRO1
			oFila("PRESDEPRO2") = lcl_PRESDEPRO2
			oFila("CONSALCLI1") = lcl_CONSALCLI1
			oFila("CONSALCLI2") = lcl_CONSALCLI2
			oFila("CONSDEPRO1") = lcl_CONSDEPRO1
			oFila("CONSDEPRO2") = lcl_CONSDEPRO2
			oFila("DEVENGNCV1") = lcl_DEVENGNCV1
			oFila("DEVENGNCV2") = lcl_DEVENGNCV2
			oFila("DEVENGNCC1") = lcl_DEVENGNCC1
			oFila("DEVENGNCC2") = lcl_DEVENGNCC2
			oFila("DEVSINNCV1") = lcl_DEVSINNCV1
			oFila("DEVSINNCV2") = lcl_DEVSINNCV2
			oFila("DEVSINNCC1") = lcl_DEVSINNCC1
			oFila("DEVSINNCC2") = lcl_DEVSINNCC2
			oFila("STENFAB1") = lcl_STENFAB1
			oFila("STENFAB2") = lcl_STENFAB2
			oFila("STREQFAB1") = lcl_STREQFAB1
			oFila("STREQFAB2") = lcl_STREQFAB2
			oFila.EndEdit()
			' The new row goes to the end of Datos, but the cursor stays where it was and
			' CantidadRegistros is not updated until CuentaRegistros is called.
			Datos.Rows.Add(oFila)

			lcl_Nuevo = False
		End If

        Return i
    End Function

	''' <summary>
	''' Runs SQL text chosen by its first six letters and returns the rows filled or affected, or 0
	''' when the statement throws or no branch matches. It never moves the cursor, reloads the
	''' fields or refreshes CantidadRegistros.
	''' </summary>
	Public Function EjecutaQry(ByVal StringQry As String) As Integer
		Dim i As Integer = 0
		Dim Cmd As SqlClient.SqlDataAdapter
		Dim sAccion As String

		If IsNothing(lcl_Sucursal) Then lcl_Sucursal = ""
		If IsNothing(lcl_Codigo) Then lcl_Codigo = ""

		' ParametrosConexion is appended to the stored connection string, so the addition stays
		' for later calls as well.
		If lcl_ParametrosConexion <> "" Then
			lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
			lcl_ParametrosConexion = ""
			oCon.ConnectionString = lcl_ConnectionString
		End If
		oCon.Open()

		Cmd = New SqlClient.SqlDataAdapter("", oCon)
		' The test does not care about case, so "SELECT ..." matches "select". Text with leading
		' spaces, or starting with another word such as WITH, matches no branch and returns 0.
		sAccion = LCase(Left(StringQry, 6))
		Select Case sAccion
			Case "select"
				'Configura el Select Command
				Cmd.SelectCommand.CommandText = StringQry
				'Prepara los Parametros
				Cmd.SelectCommand = New SqlClient.SqlCommand
				Cmd.SelectCommand.Connection = oCon
				Cmd.SelectCommand.Parameters.Add(New SqlClient.SqlParameter With {.ParameterName = "Sucursal", .DbType = DbType.String, .Value = lcl_Sucursal})
				Cmd.SelectCommand.Parameters.Add(New SqlClient.SqlParameter With {.ParameterName = "Codigo", .DbType = DbType.String, .Value = lcl_Codigo})
				'Actualiza la Base de Datos
				Cmd.SelectCommand.CommandText = StringQry

				' Rows.Clear keeps the existing columns, so columns from an earlier load stay in
				' Datos; Fill adds any new columns the query returns.
				Datos.Rows.Clear()
				Try
					' Fill leaves the already-open connection open, and the Close below shuts it.
					i = Cmd.Fill(Datos)
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
			' The insert, update and delete branches run the text as it is, without the Sucursal
			' and Codigo parameters, and do not touch Datos.
			Case "insert"
				Cmd.InsertCommand = New SqlClient.SqlCommand(StringQry, oCon)
				Try
					i = Cmd.InsertCommand.ExecuteNonQuery()
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
			Case "update"
				Cmd.UpdateCommand = New SqlClient.SqlCommand(StringQry, oCon)
				Try
					i = Cmd.UpdateCommand.ExecuteNonQuery()
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
			Case "delete"
				Cmd.DeleteCommand = New SqlClient.SqlCommand(StringQry, oCon)
				Try
					i = Cmd.DeleteCommand.ExecuteNonQuery()
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
		End Select
		
		Cmd.Dispose()
		oCon.Close()
		Return i
	End Function

	''' <summary>
	''' Field initializers have already run, so lcl_ConnectionString already holds
	''' ModuloGeneral.sConexion; only when that is empty is a string built from lcl_DireccionDatos
	''' and lcl_ProveedorDeDatos. ProveedorDeDatos and DireccionDatos are parsed from the string
	''' only when the ConnectionString property is set.
	''' </summary>
	Public Sub New()
		Dim oConexion As New System.Data.OleDb.OleDbConnectionStringBuilder
		oConexion.DataSource = lcl_DireccionDatos
		oConexion.Provider = lcl_ProveedorDeDatos
		If lcl_ConnectionString = "" Then
			lcl_ConnectionString = oConexion.ConnectionString
		End If
		oCon.ConnectionString = lcl_ConnectionString
	End Sub

	''' <summary>
	''' Reloads Datos with the nine columns of sQryGeneral and refreshes CantidadRegistros. Errors
	''' from Fill are not caught here and reach the caller.
	''' </summary>
	Public Sub RecargaDatosTabla()
		If lcl_ParametrosConexion <> "" Then
			lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
			lcl_ParametrosConexion = ""
			oCon.ConnectionString = lcl_ConnectionString
		End If

		' Fill opens the closed connection itself and closes it again, so the Close below only
		' guards the case where it was left open.
		Dim oCmd As New SqlClient.SqlDataAdapter(sQryGeneral, oCon)
		' Clear removes rows only, so columns added by an earlier EjecutaQry select stay in Datos
		' and hold DBNull for the reloaded rows. With EMPRESA still present, Agregar then appends
		' in memory instead of reloading.
		Datos.Clear()
		lcl_CantidadRegistros = oCmd.Fill(Datos)
		oCmd.Dispose()
		oCon.Close()
		' Only the index is set: the fields are not loaded and BOF/EOF are not changed, so the
		' caller uses MoveFirst or Indice to show a row.
		If Datos.Rows.Count > 0 Then
			lcl_Indice = 0
		Else
			lcl_Indice = -1
		End If
	End Sub
	''' <summary>
	''' Resynchronizes the cached count with Datos after EjecutaQry or an in-memory Agregar, so that
	''' the Indice setter checks against the true row count.
	''' </summary>
	Public Sub CuentaRegistros()
		lcl_CantidadRegistros = Datos.Rows.Count
	End Sub

	''' <summary>
	''' Swaps the culture's decimal separator for a dot so the text can go into SQL or a DataTable
	''' filter.
	''' </summary>
	Private Function CorrigeDecimal(ByVal vOriginal As String) As String
		Dim sReturn As String = ""
		Dim sDecimal As String
		sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
		If sDecimal <> "." Then
            sReturn = Replace(vOriginal, sDecimal, ".")
		Else
			sReturn = vOriginal
		End If
		Return sReturn
	End Function
	Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
		Dim sReturn As String = ""
		Dim sDecimal As String
		sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
		If sDecimal <> "." Then
			sReturn = vOriginal
			sReturn = Replace(sReturn, sDecimal, ".")
		Else
			sReturn = vOriginal
		End If
		Return sReturn
	End Function
	''' <summary>
	''' The Double is first converted to text using the current culture; with a comma separator,
	''' 1234.5 becomes "1234,5" and then "1234.5". Both branches do the same conversion, and the
	''' else branch only skips the Replace.
	''' </summary>
	Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
		Dim sReturn As String = ""
		Dim sDecimal As String
		sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
		If sDecimal <> "." Then
			sReturn = vOriginal
            sReturn = Replace(sReturn, sDecimal, ".")
		Else
			sReturn = vOriginal
		End If
		Return sReturn
	End Function

End Class
