''' <summary>
''' Keeps an in-memory copy of TABPRE rows for one price list in Datos and exposes one row at a time
''' through a cursor index and one property per column. RecargaDatosTabla fills Datos with KOLT,
''' KOPR, PP01UD and PP02UD for the list in CodigoLista. The Move methods, the Indice setter and
''' Buscar then copy the chosen row into the lcl_ fields through CargaDatos, which first blanks
''' every field with LimpiaDatos. Agregar, Guardar and Eliminar send the current field values to SQL
''' Server through the shared oCon, opening and closing it on each call, and on success copy the
''' change into Datos so no reload is needed. EjecutaQry runs a caller-supplied statement chosen by
''' its first word, and the connection properties keep lcl_ConnectionString and oCon in step.
''' </summary>
Public Class clsTablaTABPRE
    ''' <summary>
    ''' Starts as sConexion when the instance is created; New keeps it unless it is empty, and the
    ''' ConnectionString, ProveedorDeDatos and DireccionDatos setters and the ParametrosConexion
    ''' append rewrite it, copying the result into oCon each time.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    Private lcl_Tabla As String = "TABPRE"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = "string de conexion"
    ''' <summary>
    ''' -1 means no current row. RecargaDatosTabla sets 0 or -1 and the Move methods and the Indice
    ''' setter move it, while Buscar and Agregar leave it where it was.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    ''' <summary>
    ''' Row count from the last RecargaDatosTabla or CuentaRegistros. Unlike Count, it does not
    ''' follow rows added by Agregar, removed by Eliminar or loaded by EjecutaQry, and the Indice
    ''' setter checks its bound against this value.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF are set only by the Move methods; CargaDatos, Buscar and RecargaDatosTabla leave
    ''' both flags as they were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    Private lcl_CampoClave As String = "KOPR"
    Private lcl_KOLT As String
    Private lcl_KOPR As String
    Private lcl_KOPRRA As String
    Private lcl_KOPRTE As String
    Private lcl_FEVI As Date
    Private lcl_ECUACION As String
    Private lcl_RLUD As Double
    Private lcl_PP01UD As Double
    Private lcl_MG01UD As Double
    Private lcl_DTMA01UD As Double
    Private lcl_PP02UD As Double
    Private lcl_MG02UD As Double
    Private lcl_DTMA02UD As Double
    Private lcl_PPUL01 As Double
    Private lcl_PPUL02 As Double
    Private lcl_PM01 As Double
    Private lcl_PM02 As Double
    Private lcl_C_INSUMOS As Double
    Private lcl_C_MAQUINAS As Double
    Private lcl_C_M_OBRA As Double
    Private lcl_C_FABRIC As Double
    Private lcl_C_COMPRA As Double
    Private lcl_C_LIBRE As Double
    Private lcl_ECUACIONU2 As String
    Private lcl_EMG01UD As String
    Private lcl_EMG02UD As String
    Private lcl_EDTMA01UD As String
    Private lcl_EDTMA02UD As String
    Private lcl_DSCTONRO1 As Double
    Private lcl_FORM_029 As String
    Private lcl_DSCTONRO2 As Double
    Private lcl_FORM_031 As String
    Private lcl_DSCTONRO3 As Double
    Private lcl_FORM_033 As String
    Private lcl_FLETE1 As Double
    Private lcl_FORM_035 As String
    ''' <summary>
    ''' List code used as the KOLT filter by RecargaDatosTabla and as the KOLT condition of Guardar
    ''' and Eliminar; Agregar inserts lcl_KOLT instead, so the two values can differ.
    ''' </summary>
    Private lcl_CodigoLista As String
    Private lcl_UltCompra As Double
    Private lcl_PVenta As Double
    Private lcl_PDratara As Double
    ''' <summary>
    ''' Working copy of the rows; after RecargaDatosTabla it holds only the KOLT, KOPR, PP01UD and
    ''' PP02UD columns.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Shared by every database method, each of which opens it (or lets Fill open it) and closes it
    ''' before returning.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar, and by Agregar only when it appends to a
    ''' non-empty Datos; no shown method branches on this flag.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False

    Public Property PDratara() As Double
        Get
            PDratara = lcl_PDratara
        End Get
        Set(ByVal Value As Double)
            lcl_PDratara = Value
        End Set
    End Property
    Public Property UltCompra() As Double
        Get
            UltCompra = lcl_UltCompra
        End Get
        Set(ByVal Value As Double)
            lcl_UltCompra = Value
        End Set
    End Property
    Public Property PVenta() As Double
        Get
            PVenta = lcl_PVenta
        End Get
        Set(ByVal Value As Double)
            lcl_PVenta = Value
        End Set
    End Property
    Public Property CodigoLista() As String
        Get
            CodigoLista = lcl_CodigoLista
        End Get
        Set(ByVal Value As String)
            lcl_CodigoLista = Value
        End Set
    End Property
    Public Property Nuevo() As Boolean
        Get
            Nuevo = lcl_Nuevo
        End Get
        Set(ByVal Value As Boolean)
            lcl_Nuevo = Value
        End Set
    End Property
    ''' <summary>
    ''' Blanks every field so that a new record can be filled through the properties and sent with
    ''' Agregar; lcl_Indice keeps pointing at the row that was current.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Reloads the fields of the current index. Datos keeps its rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' If lcl_Indice is -1 or past the end, CargaDatos leaves the fields blank, so cancelling
        ' with no current row just empties them.
        CargaDatos(lcl_Indice)
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Count = Datos.Rows.Count
        End Get
    End Property
    Public ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property
    Public Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal Value As Integer)
            ' Only values above CantidadRegistros are ignored. A value equal to it, or a negative
            ' value, is stored, and CargaDatos then blanks the fields. Example with 3 rows loaded:
            ' Indice = 3 stores 3 and shows empty fields, while Indice = 4 changes nothing.
            If Value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = Value
            ' CargaDatos does not touch BOF or EOF, so they keep whatever the last Move method
            ' set.
            CargaDatos(Value)
        End Set
    End Property
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' An index outside 0 to Count-1 returns with every field blank from LimpiaDatos; for 3
        ' rows, vIndice 3 and vIndice -1 both end here.
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then
            Exit Sub
        End If
        ' Only KOPR, PP01UD and PP02UD are copied from the row. All other fields stay at the empty
        ' values set by LimpiaDatos.
        lcl_KOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOPR")) = True, "", Datos.Rows(vIndice).Item("KOPR"))
        lcl_PP01UD = IIf(IsDBNull(Datos.Rows(vIndice).Item("PP01UD")) = True, 0, Datos.Rows(vIndice).Item("PP01UD"))
        lcl_PP02UD = IIf(IsDBNull(Datos.Rows(vIndice).Item("PP02UD")) = True, 0, Datos.Rows(vIndice).Item("PP02UD"))
    End Sub
    Public Sub MoveNext()
        ' At the last row, or with no rows (where -1 >= -1), only EOF is set and the index and
        ' fields are left as they were. Example with 3 rows: at index 2 the call only sets EOF; at
        ' index -1 it moves to 0 and loads that row.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MovePrevious()
        ' Index 0, and the -1 of an empty or unloaded table, only set BOF without reloading any
        ' row.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice = lcl_Indice - 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveLast()
        ' With no rows both flags are set and lcl_Indice is not touched.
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
    ''' Resets every column field, including those CargaDatos never refills. FEVI becomes Nothing,
    ''' the Date default, which Agregar treats as unset.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_KOLT = ""
        lcl_KOPR = ""
        lcl_KOPRRA = ""
        lcl_KOPRTE = ""
        lcl_FEVI = Nothing
        lcl_ECUACION = ""
        lcl_RLUD = 0#
        lcl_PP01UD = 0#
        lcl_MG01UD = 0#
        lcl_DTMA01UD = 0#
        lcl_PP02UD = 0#
        lcl_MG02UD = 0#
        lcl_DTMA02UD = 0#
        lcl_PPUL01 = 0#
        lcl_PPUL02 = 0#
        lcl_PM01 = 0#
        lcl_PM02 = 0#
        lcl_C_INSUMOS = 0#
        lcl_C_MAQUINAS = 0#
        lcl_C_M_OBRA = 0#
        lcl_C_FABRIC = 0#
        lcl_C_COMPRA = 0#
        lcl_C_LIBRE = 0#
        lcl_ECUACIONU2 = ""
        lcl_EMG01UD = ""
        lcl_EMG02UD = ""
        lcl_EDTMA01UD = ""
        lcl_EDTMA02UD = ""
        lcl_DSCTONRO1 = 0#
        lcl_FORM_029 = ""
        lcl_DSCTONRO2 = 0#
        lcl_FORM_031 = ""
        lcl_DSCTONRO3 = 0#
        lcl_FORM_033 = ""
        lcl_FLETE1 = 0#
        lcl_FORM_035 = ""
    End Sub
    Public Property KOLT() As String
        Get
            KOLT = lcl_KOLT
        End Get
        Set(ByVal Value As String)
            lcl_KOLT = Value
        End Set
    End Property
    Public Property KOPR() As String
        Get
            KOPR = lcl_KOPR
        End Get
        Set(ByVal Value As String)
            lcl_KOPR = Value
        End Set
    End Property
    Public Property KOPRRA() As String
        Get
            KOPRRA = lcl_KOPRRA
        End Get
        Set(ByVal Value As String)
            lcl_KOPRRA = Value
        End Set
    End Property
    Public Property KOPRTE() As String
        Get
            KOPRTE = lcl_KOPRTE
        End Get
        Set(ByVal Value As String)
            lcl_KOPRTE = Value
        End Set
    End Property
    Public Property FEVI() As Date
        Get
            FEVI = lcl_FEVI
        End Get
        Set(ByVal Value As Date)
            lcl_FEVI = Value
        End Set
    End Property
    Public Property ECUACION() As String
        Get
            ECUACION = lcl_ECUACION
        End Get
        Set(ByVal Value As String)
            lcl_ECUACION = Value
        End Set
    End Property
    Public Property RLUD() As Double
        Get
            RLUD = lcl_RLUD
        End Get
        Set(ByVal Value As Double)
            lcl_RLUD = Value
        End Set
    End Property
    Public Property PP01UD() As Double
        Get
            PP01UD = lcl_PP01UD
        End Get
        Set(ByVal Value As Double)
            lcl_PP01UD = Value
        End Set
    End Property
    Public Property MG01UD() As Double
        Get
            MG01UD = lcl_MG01UD
        End Get
        Set(ByVal Value As Double)
            lcl_MG01UD = Value
        End Set
    End Property
    Public Property DTMA01UD() As Double
        Get
            DTMA01UD = lcl_DTMA01UD
        End Get
        Set(ByVal Value As Double)
            lcl_DTMA01UD = Value
        End Set
    End Property
    Public Property PP02UD() As Double
        Get
            PP02UD = lcl_PP02UD
        End Get
        Set(ByVal Value As Double)
            lcl_PP02UD = Value
        End Set
    End Property
    Public Property MG02UD() As Double
        Get
            MG02UD = lcl_MG02UD
        End Get
        Set(ByVal Value As Double)
            lcl_MG02UD = Value
        End Set
    End Property
    Public Property DTMA02UD() As Double
        Get
            DTMA02UD = lcl_DTMA02UD
        End Get
        Set(ByVal Value As Double)
            lcl_DTMA02UD = Value
        End Set
    End Property
    Public Property PPUL01() As Double
        Get
            PPUL01 = lcl_PPUL01
        End Get
        Set(ByVal Value As Double)
            lcl_PPUL01 = Value
        End Set
    End Property
    Public Property PPUL02() As Double
        Get
            PPUL02 = lcl_PPUL02
        End Get
        Set(ByVal Value As Double)
            lcl_PPUL02 = Value
        End Set
    End Property
    Public Property PM01() As Double
        Get
            PM01 = lcl_PM01
        End Get
        Set(ByVal Value As Double)
            lcl_PM01 = Value
        End Set
    End Property
    Public Property PM02() As Double
        Get
            PM02 = lcl_PM02
        End Get
        Set(ByVal Value As Double)
            lcl_PM02 = Value
        End Set
    End Property
    Public Property C_INSUMOS() As Double
        Get
            C_INSUMOS = lcl_C_INSUMOS
        End Get
        Set(ByVal Value As Double)
            lcl_C_INSUMOS = Value
        End Set
    End Property
    Public Property C_MAQUINAS() As Double
        Get
            C_MAQUINAS = lcl_C_MAQUINAS
        End Get
        Set(ByVal Value As Double)
            lcl_C_MAQUINAS = Value
        End Set
    End Property
    Public Property C_M_OBRA() As Double
        Get
            C_M_OBRA = lcl_C_M_OBRA
        End Get
        Set(ByVal Value As Double)
            lcl_C_M_OBRA = Value
        End Set
    End Property
    Public Property C_FABRIC() As Double
        Get
            C_FABRIC = lcl_C_FABRIC
        End Get
        Set(ByVal Value As Double)
            lcl_C_FABRIC = Value
        End Set
    End Property
    Public Property C_COMPRA() As Double
        Get
            C_COMPRA = lcl_C_COMPRA
        End Get
        Set(ByVal Value As Double)
            lcl_C_COMPRA = Value
        End Set
    End Property
    Public Property C_LIBRE() As Double
        Get
            C_LIBRE = lcl_C_LIBRE
        End Get
        Set(ByVal Value As Double)
            lcl_C_LIBRE = Value
        End Set
    End Property
    Public Property ECUACIONU2() As String
        Get
            ECUACIONU2 = lcl_ECUACIONU2
        End Get
        Set(ByVal Value As String)
            lcl_ECUACIONU2 = Value
        End Set
    End Property
    Public Property EMG01UD() As String
        Get
            EMG01UD = lcl_EMG01UD
        End Get
        Set(ByVal Value As String)
            lcl_EMG01UD = Value
        End Set
    End Property
    Public Property EMG02UD() As String
        Get
            EMG02UD = lcl_EMG02UD
        End Get
        Set(ByVal Value As String)
            lcl_EMG02UD = Value
        End Set
    End Property
    Public Property EDTMA01UD() As String
        Get
            EDTMA01UD = lcl_EDTMA01UD
        End Get
        Set(ByVal Value As String)
            lcl_EDTMA01UD = Value
        End Set
    End Property
    Public Property EDTMA02UD() As String
        Get
            EDTMA02UD = lcl_EDTMA02UD
        End Get
        Set(ByVal Value As String)
            lcl_EDTMA02UD = Value
        End Set
    End Property
    Public Property DSCTONRO1() As Double
        Get
            DSCTONRO1 = lcl_DSCTONRO1
        End Get
        Set(ByVal Value As Double)
            lcl_DSCTONRO1 = Value
        End Set
    End Property
    Public Property FORM_029() As String
        Get
            FORM_029 = lcl_FORM_029
        End Get
        Set(ByVal Value As String)
            lcl_FORM_029 = Value
        End Set
    End Property
    Public Property DSCTONRO2() As Double
        Get
            DSCTONRO2 = lcl_DSCTONRO2
        End Get
        Set(ByVal Value As Double)
            lcl_DSCTONRO2 = Value
        End Set
    End Property
    Public Property FORM_031() As String
        Get
            FORM_031 = lcl_FORM_031
        End Get
        Set(ByVal Value As String)
            lcl_FORM_031 = Value
        End Set
    End Property
    Public Property DSCTONRO3() As Double
        Get
            DSCTONRO3 = lcl_DSCTONRO3
        End Get
        Set(ByVal Value As Double)
            lcl_DSCTONRO3 = Value
        End Set
    End Property
    Public Property FORM_033() As String
        Get
            FORM_033 = lcl_FORM_033
        End Get
        Set(ByVal Value As String)
            lcl_FORM_033 = Value
        End Set
    End Property
    Public Property FLETE1() As Double
        Get
            FLETE1 = lcl_FLETE1
        End Get
        Set(ByVal Value As Double)
            lcl_FLETE1 = Value
        End Set
    End Property
    Public Property FORM_035() As String
        Get
            FORM_035 = lcl_FORM_035
        End Get
        Set(ByVal Value As String)
            lcl_FORM_035 = Value
        End Set
    End Property
    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property
    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal Value As String)
            lcl_ConnectionString = Value
            ' The value is parsed with the OLE DB builder only to pull out Provider and Data
            ' Source for the two matching properties; the whole string goes to oCon as given.
            Dim cnBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder(Value)
            lcl_ProveedorDeDatos = cnBuilder.Provider
            lcl_DireccionDatos = cnBuilder.DataSource
            oCon.ConnectionString = Value
        End Set
    End Property
    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property
    Public Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal Value As String)
            lcl_ProveedorDeDatos = Value
            ' The string is rebuilt from just Data Source, so any other keys set earlier are
            ' dropped.
            Dim cnBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder
            cnBuilder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = cnBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal Value As String)
            lcl_DireccionDatos = Value
            ' The string is rebuilt from Data Source alone, so any other keys are dropped, as in
            ' ProveedorDeDatos.
            Dim cnBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder
            cnBuilder.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = cnBuilder.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Private lcl_ParametrosConexion As String
    Public Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(ByVal Value As String)
            ' Stored here and appended to the connection string by the next RecargaDatosTabla or
            ' EjecutaQry, which then clear it, so each value set is appended once. The text is
            ' joined with no separator added: an existing "A=1" plus ";B=2" gives "A=1;B=2".
            lcl_ParametrosConexion = Value
        End Set
    End Property
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim dRows() As DataRow
        Dim lResult As Integer
        ' Quotes are doubled to fit a DataTable filter literal, so AB'C becomes KOPR = 'AB''C'.
        ' Only the first match is loaded. The return value is the number of matches, and 0 leaves
        ' the fields as they were.
        dRows = Datos.Select("KOPR = '" & Replace(sValorClave, "'", "''") & "'")
        lResult = dRows.Count
        If lResult > 0 Then
            ' lcl_Indice is not moved to the found row, so a following MoveNext or MovePrevious
            ' steps from the earlier position.
            CargaDatos(Datos.Rows.IndexOf(dRows(0)))
        End If
        Buscar = lResult
    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim dRows() As DataRow
        Dim lResult As Integer
        ' The column name is put in brackets so that names with spaces work in the filter; the
        ' value is compared as quoted text.
        dRows = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        lResult = dRows.Count
        If lResult > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dRows(0)))
        End If
        Buscar = lResult
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim dRows() As DataRow
        Dim lResult As Integer
        ' Integer and Long keys are written straight into the filter, because their text has no
        ' decimal separator.
        dRows = Datos.Select("[" & sCampo & "] = " & iValorClave)
        lResult = dRows.Count
        If lResult > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dRows(0)))
        End If
        Buscar = lResult
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim dRows() As DataRow
        Dim lResult As Integer
        dRows = Datos.Select("[" & sCampo & "] = " & lValorClave)
        lResult = dRows.Count
        If lResult > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dRows(0)))
        End If
        Buscar = lResult
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim dRows() As DataRow
        Dim lResult As Integer
        ' Double text follows the current culture, while DataTable filters read '.' as the decimal
        ' point; CorrigeDecimal swaps the separator, so 12.5 formatted as "12,5" becomes "12.5".
        dRows = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        lResult = dRows.Count
        If lResult > 0 Then
            CargaDatos(Datos.Rows.IndexOf(dRows(0)))
        End If
        Buscar = lResult
    End Function
    Private Function NuevoIndice() As Integer
        Dim lId As Integer = 0
        If Datos.Rows.Count = 0 Then
            lId = 0
        Else
            ' Returns one more than the first column of the last row, or 0 for an empty table;
            ' with a last value of 41 it gives 42.
            lId = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
        NuevoIndice = lId
    End Function
    Private Sub AsignaCampo(ByVal oRow As DataRow, ByVal sCampo As String, ByVal vValor As Object)
        ' Columns missing from Datos are skipped without error, so Agregar can assign every field
        ' even when Datos holds only the four columns loaded by RecargaDatosTabla.
        If oRow.Table.Columns.Contains(sCampo) Then
            oRow.Item(sCampo) = vValor
        End If
    End Sub
    Public Function Agregar() As Integer
        ' Open sits outside the Try below, so a connection failure reaches the caller as an
        ' exception instead of returning 0.
        oCon.Open()

        ' The adapter only holds InsertCommand; nothing is filled through it.
        Dim oCmd As New SqlClient.SqlDataAdapter("", oCon)
        With oCmd
            .InsertCommand = New System.Data.SqlClient.SqlCommand("INSERT INTO TABPRE " _
                                                                  & "(KOLT,KOPR,KOPRRA,KOPRTE,FEVI,ECUACION,RLUD,PP01UD,MG01UD," _
                                                                  & "DTMA01UD,PP02UD,MG02UD,DTMA02UD,PPUL01,PPUL02,PM01,PM02," _
                                                                  & "C_INSUMOS,C_MAQUINAS,C_M_OBRA,C_FABRIC,C_COMPRA,C_LIBRE,ECUACIONU2," _
                                                                  & "EMG01UD,EMG02UD,EDTMA01UD,EDTMA02UD,DSCTONRO1,FORM_029,DSCTONRO2,FORM_031," _
                                                                  & "DSCTONRO3,FORM_033,FLETE1,FORM_035)" _
                                                                  & "VALUES(@KOLT,@KOPR,@KOPRRA,@KOPRTE,@FEVI,@ECUACION,@RLUD,@PP01UD,@MG01UD," _
                                                                  & "@DTMA01UD,@PP02UD,@MG02UD,@DTMA02UD,@PPUL01,@PPUL02,@PM01,@PM02," _
                                                                  & "@C_INSUMOS,@C_MAQUINAS,@C_M_OBRA,@C_FABRIC,@C_COMPRA,@C_LIBRE,@ECUACIONU2," _
                                                                  & "@EMG01UD,@EMG02UD,@EDTMA01UD,@EDTMA02UD,@DSCTONRO1,@FORM_029,@DSCTONRO2,@FORM_031," _
                                                                  & "@DSCTONRO3,@FORM_033,@FLETE1,@FORM_035)", oCon)
            ' If(x, "") sends "" for string fields that are still Nothing, which happens when no
            ' LimpiaDatos call has run since the instance was created.
            .InsertCommand.Parameters.AddWithValue("@KOLT", If(lcl_KOLT, ""))
            .InsertCommand.Parameters.AddWithValue("@KOPR", If(lcl_KOPR, ""))
            .InsertCommand.Parameters.AddWithValue("@KOPRRA", If(lcl_KOPRRA, ""))
            .InsertCommand.Parameters.AddWithValue("@KOPRTE", If(lcl_KOPRTE, ""))
            ' FEVI is sent as a date. An unset date is sent as hour and minute text, 00:00.
            .InsertCommand.Parameters.AddWithValue("@FEVI", If(lcl_FEVI = Nothing, CObj(lcl_FEVI.ToString("HH:mm")), CObj(lcl_FEVI)))
            .InsertCommand.Parameters.AddWithValue("@ECUACION", If(lcl_ECUACION, ""))
            .InsertCommand.Parameters.AddWithValue("@RLUD", lcl_RLUD)
            .InsertCommand.Parameters.AddWithValue("@PP01UD", lcl_PP01UD)
            .InsertCommand.Parameters.AddWithValue("@MG01UD", lcl_MG01UD)
            .InsertCommand.Parameters.AddWithValue("@DTMA01UD", lcl_DTMA01UD)
            .InsertCommand.Parameters.AddWithValue("@PP02UD", lcl_PP02UD)
            .InsertCommand.Parameters.AddWithValue("@MG02UD", lcl_MG02UD)
            .InsertCommand.Parameters.AddWithValue("@DTMA02UD", lcl_DTMA02UD)
            .InsertCommand.Parameters.AddWithValue("@PPUL01", lcl_PPUL01)
            .InsertCommand.Parameters.AddWithValue("@PPUL02", lcl_PPUL02)
            .InsertCommand.Parameters.AddWithValue("@PM01", lcl_PM01)
            .InsertCommand.Parameters.AddWithValue("@PM02", lcl_PM02)
            .InsertCommand.Parameters.AddWithValue("@C_INSUMOS", lcl_C_INSUMOS)
            .InsertCommand.Parameters.AddWithValue("@C_MAQUINAS", lcl_C_MAQUINAS)
            .InsertCommand.Parameters.AddWithValue("@C_M_OBRA", lcl_C_M_OBRA)
            .InsertCommand.Parameters.AddWithValue("@C_FABRIC", lcl_C_FABRIC)
            .InsertCommand.Parameters.AddWithValue("@C_COMPRA", lcl_C_COMPRA)
            .InsertCommand.Parameters.AddWithValue("@C_LIBRE", lcl_C_LIBRE)
            .InsertCommand.Parameters.AddWithValue("@ECUACIONU2", If(lcl_ECUACIONU2, ""))
            .InsertCommand.Parameters.AddWithValue("@EMG01UD", If(lcl_EMG01UD, ""))
            .InsertCommand.Parameters.AddWithValue("@EMG02UD", If(lcl_EMG02UD, ""))
            .InsertCommand.Parameters.AddWithValue("@EDTMA01UD", If(lcl_EDTMA01UD, ""))
            .InsertCommand.Parameters.AddWithValue("@EDTMA02UD", If(lcl_EDTMA02UD, ""))
            .InsertCommand.Parameters.AddWithValue("@DSCTONRO1", lcl_DSCTONRO1)
            .InsertCommand.Parameters.AddWithValue("@FORM_029", If(lcl_FORM_029, ""))
            .InsertCommand.Parameters.AddWithValue("@DSCTONRO2", lcl_DSCTONRO2)
            .InsertCommand.Parameters.AddWithValue("@FORM_031", If(lcl_FORM_031, ""))
            .InsertCommand.Parameters.AddWithValue("@DSCTONRO3", lcl_DSCTONRO3)
            .InsertCommand.Parameters.AddWithValue("@FORM_033", If(lcl_FORM_033, ""))
            .InsertCommand.Parameters.AddWithValue("@FLETE1", lcl_FLETE1)
            .InsertCommand.Parameters.AddWithValue("@FORM_035", If(lcl_FORM_035, ""))
            Try
                ' Returns the rows affected by the INSERT; any database error is shown in a
                ' message box and turned into 0.
                Agregar = .InsertCommand.ExecuteNonQuery()
            Catch Excep As Exception
                MsgBox(Excep.Message)
                Agregar = 0
            End Try
        End With
        oCmd.Dispose()
        oCon.Close()
        ' On 0 nothing is copied into Datos.
        If Agregar = 0 Then Exit Function
        ' With Datos empty, the list is reloaded from the database instead of adding a row. The
        ' reload filters by CodigoLista, so the new row appears only if its KOLT equals that code.
        ' MoveFirst then loads row 0 into the fields.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        Else
            Dim oRow As DataRow
            ' The new row receives only the columns Datos has and stays in the Added state because
            ' AcceptChanges is not called; lcl_Indice and CantidadRegistros are not updated.
            oRow = Datos.NewRow
            With oRow
                .BeginEdit()
                AsignaCampo(oRow, "KOLT", lcl_KOLT)
                AsignaCampo(oRow, "KOPR", lcl_KOPR)
                AsignaCampo(oRow, "KOPRRA", lcl_KOPRRA)
                AsignaCampo(oRow, "KOPRTE", lcl_KOPRTE)
                AsignaCampo(oRow, "FEVI", lcl_FEVI)
                AsignaCampo(oRow, "ECUACION", lcl_ECUACION)
                AsignaCampo(oRow, "RLUD", lcl_RLUD)
                AsignaCampo(oRow, "PP01UD", lcl_PP01UD)
                AsignaCampo(oRow, "MG01UD", lcl_MG01UD)
                AsignaCampo(oRow, "DTMA01UD", lcl_DTMA01UD)
                AsignaCampo(oRow, "PP02UD", lcl_PP02UD)
                AsignaCampo(oRow, "MG02UD", lcl_MG02UD)
                AsignaCampo(oRow, "DTMA02UD", lcl_DTMA02UD)
                AsignaCampo(oRow, "PPUL01", lcl_PPUL01)
                AsignaCampo(oRow, "PPUL02", lcl_PPUL02)
                AsignaCampo(oRow, "PM01", lcl_PM01)
                AsignaCampo(oRow, "PM02", lcl_PM02)
                AsignaCampo(oRow, "C_INSUMOS", lcl_C_INSUMOS)
                AsignaCampo(oRow, "C_MAQUINAS", lcl_C_MAQUINAS)
                AsignaCampo(oRow, "C_M_OBRA", lcl_C_M_OBRA)
                AsignaCampo(oRow, "C_FABRIC", lcl_C_FABRIC)
                AsignaCampo(oRow, "C_COMPRA", lcl_C_COMPRA)
                AsignaCampo(oRow, "C_LIBRE", lcl_C_LIBRE)
                AsignaCampo(oRow, "ECUACIONU2", lcl_ECUACIONU2)
                AsignaCampo(oRow, "EMG01UD", lcl_EMG01UD)
                AsignaCampo(oRow, "EMG02UD", lcl_EMG02UD)
                AsignaCampo(oRow, "EDTMA01UD", lcl_EDTMA01UD)
                AsignaCampo(oRow, "EDTMA02UD", lcl_EDTMA02UD)
                AsignaCampo(oRow, "DSCTONRO1", lcl_DSCTONRO1)
                AsignaCampo(oRow, "FORM_029", lcl_FORM_029)
                AsignaCampo(oRow, "DSCTONRO2", lcl_DSCTONRO2)
                AsignaCampo(oRow, "FORM_031", lcl_FORM_031)
                AsignaCampo(oRow, "DSCTONRO3", lcl_DSCTONRO3)
                AsignaCampo(oRow, "FORM_033", lcl_FORM_033)
                AsignaCampo(oRow, "FLETE1", lcl_FLETE1)
                AsignaCampo(oRow, "FORM_035", lcl_FORM_035)
                .EndEdit()
                Datos.Rows.Add(oRow)
                lcl_Nuevo = False
            End With
        End If
    End Function
    Public Function Guardar() As Integer
        oCon.Open()

        Dim oCmd As New SqlClient.SqlDataAdapter("", oCon)
        With oCmd
            ' Only PP01UD and PP02UD are written, for the row whose KOPR is lcl_KOPR and whose
            ' KOLT is CodigoLista; edits to any other field are not saved by this method.
            .UpdateCommand = New System.Data.SqlClient.SqlCommand("UPDATE TABPRE SET " _
                            & "TABPRE.PP01UD = @PP01UD," _
                            & " TABPRE.PP02UD = @PP02UD" _
                            & " WHERE TABPRE.KOPR = @KOPR AND KOLT = @KOLT", oCon)
            .UpdateCommand.Parameters.AddWithValue("@PP01UD", lcl_PP01UD)
            .UpdateCommand.Parameters.AddWithValue("@PP02UD", lcl_PP02UD)
            .UpdateCommand.Parameters.AddWithValue("@KOPR", If(lcl_KOPR, ""))
            ' The list code comes from CodigoLista, not from the KOLT property.
            .UpdateCommand.Parameters.AddWithValue("@KOLT", If(lcl_CodigoLista, ""))
            Try
                ' A result of 0 means either an error, shown in a message box, or no row with that
                ' KOPR in the list; both cases skip the local update below.
                Guardar = .UpdateCommand.ExecuteNonQuery()
            Catch Excep As Exception
                MsgBox(Excep.Message)
                Guardar = 0
            End Try
        End With
        oCmd.Dispose()
        oCon.Close()
        If Guardar = 0 Then Exit Function

        ' KOPR alone is enough to find the local row because RecargaDatosTabla loads only the rows
        ' of the list in CodigoLista. If the current KOPR is not in Datos, no local row is changed.
        Dim fRows As DataRow() = Datos.Select("KOPR = '" & Replace(lcl_KOPR, "'", "''") & "'")
        If fRows.Length = 0 Then Exit Function
        fRows(0).BeginEdit()
        fRows(0).Item("KOLT") = If(lcl_CodigoLista, "")
        fRows(0).Item("KOPR") = lcl_KOPR
        fRows(0).Item("PP01UD") = lcl_PP01UD
        fRows(0).Item("PP02UD") = lcl_PP02UD
        fRows(0).EndEdit()
        ' AcceptChanges marks the edited row Unchanged, because the same values are already in the
        ' database.
        fRows(0).AcceptChanges()
    End Function
    Public Function Eliminar() As Integer
        oCon.Open()

        Dim oCmd As New SqlClient.SqlDataAdapter("", oCon)
        With oCmd
            .DeleteCommand = New System.Data.SqlClient.SqlCommand("DELETE FROM TABPRE " _
                                                                   & "WHERE KOPR = @KOPR AND KOLT = @KOLT", oCon)
            ' Deletes by KOPR and CodigoLista, the same key Guardar uses in its WHERE clause.
            .DeleteCommand.Parameters.AddWithValue("@KOPR", If(lcl_KOPR, ""))
            .DeleteCommand.Parameters.AddWithValue("@KOLT", If(lcl_CodigoLista, ""))
            Try
                Eliminar = .DeleteCommand.ExecuteNonQuery()
            Catch Excep As Exception
                MsgBox(Excep.Message)
                Eliminar = 0
            End Try
        End With
        oCmd.Dispose()
        oCon.Close()
        ' The local lookup runs even after a failed delete, but a row leaves Datos only when the
        ' database reported deleted rows and a match exists.
        Dim fRows As DataRow() = Datos.Select("KOPR = '" & Replace(lcl_KOPR, "'", "''") & "'")
        If Eliminar > 0 AndAlso fRows.Length > 0 Then
            ' Rows.Remove takes the row out of the collection. lcl_Indice, the field values and
            ' CantidadRegistros stay as they were, so if the last row was removed the index can
            ' equal Count, and CargaDatos would then blank the fields.
            Datos.Rows.Remove(fRows(0))
        End If
    End Function
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim oCmd As SqlClient.SqlDataAdapter
        EjecutaQry = 0
        ' Appends ParametrosConexion once and clears it, as RecargaDatosTabla does.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        oCmd = New SqlClient.SqlDataAdapter("", oCon)
        ' The statement kind is taken from its first six characters in lower case, so "SELECT *"
        ' gives "select". Text with leading spaces, or any other first word, matches no case, runs
        ' nothing and returns 0, while the connection is still opened and closed.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oCmd.SelectCommand.CommandText = StringQry
                ' Rows are cleared but columns are kept, and Fill adds any returned column that
                ' Datos lacks. The return value is the number of rows filled. lcl_Indice,
                ' CantidadRegistros and the fields are not refreshed here; CuentaRegistros and a
                ' Move method bring them in line.
                Datos.Rows.Clear()
                Try
                    EjecutaQry = oCmd.Fill(Datos)
                Catch Excep As Exception
                    MsgBox(Excep.Message)
                End Try
            Case "insert"
                With oCmd
                    .InsertCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
                    Try
                        ' Insert, update and delete return the rows affected; an error shows a
                        ' message and leaves the result at 0.
                        EjecutaQry = .InsertCommand.ExecuteNonQuery
                    Catch Excep As Exception
                        MsgBox(Excep.Message)
                    End Try
                End With
            Case "update"
                With oCmd
                    .UpdateCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
                    Try
                        EjecutaQry = .UpdateCommand.ExecuteNonQuery
                    Catch Excep As Exception
                        MsgBox(Excep.Message)
                    End Try
                End With
            Case "delete"
                With oCmd
                    .DeleteCommand = New System.Data.SqlClient.SqlCommand(StringQry, oCon)
                    Try
                        EjecutaQry = .DeleteCommand.ExecuteNonQuery
                    Catch Excep As Exception
                        MsgBox(Excep.Message)
                    End Try
                End With
        End Select
        oCmd.Dispose()
        oCon.Close()
    End Function
    Public Sub New()
        ' Field initializers have already run here, so lcl_ConnectionString holds sConexion; the
        ' string built with OLE DB keys is used only when that value is empty.
        Dim cnBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder
        cnBuilder.DataSource = lcl_DireccionDatos
        cnBuilder.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = cnBuilder.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Only these four columns are loaded. CargaDatos reads KOPR, PP01UD and PP02UD from them,
        ' and Guardar writes back the same set plus KOLT.
        Dim oCmd As New SqlClient.SqlDataAdapter("SELECT KOLT, KOPR, PP01UD, PP02UD " _
                                                 & "FROM TABPRE WHERE KOLT = @KOLT", oCon)
        oCmd.SelectCommand.Parameters.AddWithValue("@KOLT", If(lcl_CodigoLista, ""))
        ' Clear empties the rows. The connection is not opened here because Fill opens a closed
        ' connection itself and closes it again.
        Datos.Clear()
        ' Fill returns the number of rows loaded, which becomes CantidadRegistros.
        lcl_CantidadRegistros = oCmd.Fill(Datos)
        oCmd.Dispose()
        oCon.Close()
        ' The index is set, but CargaDatos is not called, so the fields keep their previous values
        ' until MoveFirst, Indice or Buscar loads a row; BOF and EOF are not reset either.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
    Public Sub CuentaRegistros()
        ' Brings CantidadRegistros in line with Datos after changes that bypass RecargaDatosTabla.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
    ''' <summary>
    ''' Each overload turns its input into text and replaces every occurrence of the culture's
    ''' decimal separator with '.', so the result can go into a DataTable filter; when '.' is
    ''' already the separator, the text is returned as is.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim sDecimal As String
        Dim sResult As String = ""
        sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            sResult = Replace(vOriginal, sDecimal, ".")
        Else
            sResult = vOriginal
        End If
        CorrigeDecimal = sResult
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sDecimal As String
        Dim sResult As String = ""
        sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            ' The implicit conversion to String uses the current culture: 0.25 becomes "0,25"
            ' under a comma culture, and "0.25" after Replace.
            sResult = vOriginal
            sResult = Replace(sResult, sDecimal, ".")
        Else
            sResult = vOriginal
        End If
        CorrigeDecimal = sResult
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim sDecimal As String
        Dim sResult As String = ""
        sDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            ' Buscar calls this overload for Double keys; the conversion and replacement work as
            ' in the Single overload.
            sResult = vOriginal
            sResult = Replace(sResult, sDecimal, ".")
        Else
            sResult = vOriginal
        End If
        CorrigeDecimal = sResult
    End Function

End Class
