Imports Microsoft.Office.Interop
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Module ModuloGeneral

    ''' <summary>
    ''' Groups the connection settings kept in ConexionInfo. As a Structure it is copied on
    ''' assignment, so changing a copy leaves ConexionInfo as it was.
    ''' </summary>
    Structure _ConexionInfo
        Dim Server As String
        Dim OSAuthent As String
        Dim Puerto As Integer
        Dim Database As String
        Dim User_Name As String
        Dim Password As String
        Dim Language As String
        Dim Servidor As String
        Dim Descripcion As String
    End Structure
    ''' <summary>
    ''' Short names for Excel's alignment constants from the Office interop library.
    ''' </summary>
    Public Const xlCentrado As Excel.Constants = Excel.Constants.xlCenter
    Public Const xlIzquierda As Excel.Constants = Excel.Constants.xlLeft
    Public Const xlDerecha As Excel.Constants = Excel.Constants.xlRight
   
    Structure _DetalleStock
        Dim Sucursal As String
        Dim Bodega As String
        Dim Stock1 As Double
        Dim Stock2 As Double
        Dim Devengado1 As Double
        Dim Devengado2 As Double
    End Structure

    Structure _DetalleSucursales
        Dim Sucursal As String
        Dim Descripcion As String
        Dim Bodega As String
        Dim Ventas() As Double
        Dim Media As Double
        Dim Stock As Double
        Dim Sugerido As Double
        Dim Pedido As Double
    End Structure

    ''' <summary>
    ''' Existencia and VentaSucursales are arrays of the two structures above and stay Nothing until
    ''' ReDim'd. Copying a _Seleccion copies the array references, so both copies share the same
    ''' array contents.
    ''' </summary>
    Structure _Seleccion
        Dim Codigo As String
        Dim Descripcion As String
        Dim Existencia() As _DetalleStock
        Dim Stock1 As Double
        Dim Stock2 As Double
        Dim VentaSucursales() As _DetalleSucursales
        Dim Pedido As Double
        Dim Documento As String
        Dim Bloqueado As String
    End Structure

    Structure _NuevoItemConversion
        Dim Codigo As String
        Dim CodAlt As String
        Dim Descripcion As String
        Dim DescAlt As String
        Dim Entidad As String
        Dim Ixlero As Double
        Dim Random As Double
    End Structure

    'Control
    Public Empresa As String
    Public TablaCompras As String
    Public sDatosLocales As String
    Public oCodigosAlt As clsTablaTABCODAL
    Public oBusqueda As clsTablaMAEPR
    Public Interno As Boolean = False
    ''' <summary>
    ''' VB Collection shared across the program, created once when the module initializes.
    ''' </summary>
    Public cSeleccion As New Collection
    Public FactorMedia As Integer = 13
    Public ConexionInfo As _ConexionInfo
    Public Encripto As New EncriptoClase
    Public sEncripto As String = "<ENCRYPTION_KEY>"

    Public SucursalSeleccionada As String = "" 'Para los pedidos
    Public Documento As String = ""
    ''' <summary>
    ''' Connection string that CargarDocumento hands to both table objects. It starts empty, so it
    ''' has to be set before that function is called.
    ''' </summary>
    Public sConexion As String = ""

    ''' <summary>
    ''' Computed once when the module initializes, under the per-user local application data folder.
    ''' </summary>
    Public sArcConf As String = Application.LocalUserAppDataPath & "\config.ini"
    Public sCarpetacsv As String = ""
    Public sKey As String = "CHANGEME"
    Public ClaveEncripto64 As String = "UqJApvAqTI49KMR9MlI6IdYt156U2tDy"
    Public BusquedaAlternativo As _NuevoItemConversion
    ''' <summary>
    ''' Shared with LoginForm1, which fills it through Login and swaps in a new instance on Cancel.
    ''' </summary>
    Public Usuario As ClsUsuario = New ClsUsuario() 'Para almacenar el usuario que ingreso al sistema
    Public BodegasIgnoradas As New List(Of String)
    'Productos guardados en memoria (clsItemListado), con el codigo del producto como clave
    Public Memoria As New Collection

    Structure _InfoSucursales
        Dim Codigo As String
        Dim Nombre As String
        Dim CodigoIxlero As String
    End Structure


    ''' <summary>
    ''' Reads the MAEEDO header row with TIDO 'OCC' and NUDO equal to sNDocumento, plus its MAEDDO
    ''' detail rows, into an _OrdenCompra. With no matching header it returns a default value whose
    ''' string fields and Lineas are Nothing, so testing Lineas Is Nothing tells a missing document
    ''' apart.
    ''' </summary>
    Public Function CargarDocumento(ByVal sNDocumento As String) As _OrdenCompra
        Dim cOrdenCompra As New _OrdenCompra
        Dim cTablaMAEEDO As clsTablaMAEEDO
        Dim cTablaMAEDDO As clsTablaMAEDDO
        Dim nCorrelativo As Integer

        cTablaMAEEDO = New clsTablaMAEEDO
        cTablaMAEEDO.ConnectionString = sConexion
        cTablaMAEDDO = New clsTablaMAEDDO
        cTablaMAEDDO.ConnectionString = sConexion
        ' Doubling single quotes keeps the number inside one SQL literal: O'1 becomes 'O''1'.
        cTablaMAEEDO.EjecutaQry("SELECT * FROM MAEEDO WHERE TIDO = 'OCC' AND NUDO = '" & Replace(sNDocumento, "'", "''") & "'")

        If cTablaMAEEDO.Count = 0 Then
            Return cOrdenCompra
        Else
            ' Only the first header row is used if several share the number.
            cTablaMAEEDO.MoveFirst()
            cOrdenCompra.Tipo = "OCC"
            cOrdenCompra.Fecha = cTablaMAEEDO.FEEMDO
            cOrdenCompra.Monto = cTablaMAEEDO.VABRDO
            cOrdenCompra.Numero = sNDocumento
            cOrdenCompra.Proveedor = cTablaMAEEDO.ENDOFI
            cOrdenCompra.Sucursal = cTablaMAEEDO.SUDO

            ' Detail rows are linked by the header's IDMAEEDO and read in NULIDO order, so Lineas
            ' keeps that order.
            cTablaMAEDDO.EjecutaQry("SELECT * FROM MAEDDO WHERE IDMAEEDO = " & cTablaMAEEDO.IDMAEEDO.ToString & _
                                   " ORDER BY NULIDO")
            cTablaMAEDDO.MoveFirst()
            ' Sized to the detail row count; with zero rows, ReDim to -1 yields an empty array
            ' rather than Nothing.
            ReDim cOrdenCompra.Lineas(cTablaMAEDDO.Count - 1)
            nCorrelativo = 0
            Do While Not cTablaMAEDDO.EOF
                Dim cLineaOrdenCompra As _DetalleOrdenCompra = New _DetalleOrdenCompra
                cLineaOrdenCompra.Cantidad = cTablaMAEDDO.CAPRCO1
                cLineaOrdenCompra.CantidadRandom = cTablaMAEDDO.CAPRCO2
                cLineaOrdenCompra.Codigo = cTablaMAEDDO.KOPRCT
                cLineaOrdenCompra.CodigoAlt = cTablaMAEDDO.ALTERNAT
                cLineaOrdenCompra.Descripcion = cTablaMAEDDO.NOKOPR.Trim
                cLineaOrdenCompra.DescripcionAlt = ""
                ' Unit price is the line's VANELI divided by CAPRCO1, e.g. 1200 over 12 gives 100.
                cLineaOrdenCompra.PrecioUnitario = cTablaMAEDDO.VANELI / cTablaMAEDDO.CAPRCO1
                cLineaOrdenCompra.TotalLinea = cTablaMAEDDO.VABRLI
                cLineaOrdenCompra.Unidad = cTablaMAEDDO.UD01PR
                cLineaOrdenCompra.UnidadRandom = cTablaMAEDDO.UD02PR
                cOrdenCompra.Lineas(nCorrelativo) = cLineaOrdenCompra
                nCorrelativo += 1
                cTablaMAEDDO.MoveNext()
            Loop
        End If
        Return cOrdenCompra
    End Function

    Public Structure _DetalleOrdenCompra
        Dim Linea As Integer
        Dim CodigoAlt As String
        Dim Codigo As String
        Dim DescripcionAlt As String
        Dim Descripcion As String
        Dim Cantidad As Double
        Dim CantidadRandom As Double
        Dim Unidad As String
        Dim UnidadRandom As String
        Dim PrecioUnitario As Double
        Dim TotalLinea As Double
    End Structure
    Public Structure _OrdenCompra
        Dim Tipo As String
        Dim Numero As String
        Dim Fecha As Date
        Dim Proveedor As String
        Dim Sucursal As String
        Dim Monto As String
        Dim Lineas() As _DetalleOrdenCompra
    End Structure

    ''' <summary>
    ''' Sets sDatosLocales to GCompra.mdb under the per-user application data folder on every call.
    ''' If that file already exists it is left untouched and 0 is returned; otherwise a Jet 4.0
    ''' database is created with four tables and 1 is returned. An existing file is not checked for
    ''' the tables.
    ''' </summary>
    Public Function CreaBaseDatosLocal() As Integer
        Dim cat As ADOX.Catalog
        Dim cTable As ADOX.Table
        Dim bCrearBase As Integer = 0

        sDatosLocales = Application.UserAppDataPath & "\GCompra.mdb"

        If IO.File.Exists(sDatosLocales) Then
         
        Else
            cat = New ADOX.Catalog
            cat.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDatosLocales & ";")

            cTable = New ADOX.Table
            cTable.Name = "ProductosXProveedor"
            cTable.Columns.Append("CODIGO", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("DESCRIPCION", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("MARCA", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("PROVEEDOR", ADOX.DataTypeEnum.adVarWChar)
            cat.Tables.Append(cTable)


            cTable = New ADOX.Table
            cTable.Name = "TablaConversiones"
            cTable.Columns.Append("ID", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("CODIGO", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("CODIGOALT", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("DESCRIPCION", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("DESCRIPCIONIXLERO", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("ENTIDAD", ADOX.DataTypeEnum.adVarWChar)
            ' IXLERO and RANDOM here are the only numeric columns; every other column in the four
            ' tables is adVarWChar text.
            cTable.Columns.Append("IXLERO", ADOX.DataTypeEnum.adDouble)
            cTable.Columns.Append("RANDOM", ADOX.DataTypeEnum.adDouble)
            cat.Tables.Append(cTable)

            cTable = New ADOX.Table
            cTable.Name = "SucursalesIxlero"
            cTable.Columns.Append("CODIGO", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("SUCURSAL", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("IXLERO", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("BODEGA", ADOX.DataTypeEnum.adVarWChar)
            cat.Tables.Append(cTable)

            cTable = New ADOX.Table
            cTable.Name = "ProveedorAtencion"
            cTable.Columns.Append("CODIGO", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("NOMBRE", ADOX.DataTypeEnum.adVarWChar)
            cTable.Columns.Append("RUTSECUNDARIO", ADOX.DataTypeEnum.adVarWChar)
            cat.Tables.Append(cTable)

            bCrearBase = 1
        End If

        Return bCrearBase
    End Function

    ''' <summary>
    ''' Returns the last day of month vMes in year vAno by walking forward from day 28, which every
    ''' month has, until the month changes. For February 2024, the 29th is still February (nSum 1)
    ''' and March 1 is not (nSum 2), so 28 plus nSum - 1 gives 29. A month outside 1 to 12 throws in
    ''' the Date constructor.
    ''' </summary>
    Public Function UltDiaMes(vMes As Integer, vAno As Integer) As Integer
        Dim dDateVar As Date
        Dim dDateInitial As Date
        Dim nSum As Integer
        Dim vTiempo As Integer = 0

        nSum = 0
        dDateInitial = New Date(vAno, vMes, 28)
        dDateVar = dDateInitial

        Do While dDateVar.Month = dDateInitial.Month
            nSum = nSum + 1
            dDateVar = DateAdd(DateInterval.Day, nSum, dDateInitial)
        Loop

        dDateVar = DateAdd(DateInterval.Day, nSum - 1, dDateInitial)
        vTiempo = dDateVar.Day

        Return vTiempo
    End Function

    ''' <summary>
    ''' When the first two characters are numeric, the whole number is padded to 10 with zeros
    ''' ("12345" gives "0000012345"). Otherwise they are kept as an upper-case prefix and the rest
    ''' is padded to 8 ("ab123" gives "AB00000123"). Text shorter than two characters throws in
    ''' Substring.
    ''' </summary>
    Public Function CorrigeNDocumentoRandom(ByVal sNumero As String) As String
        Dim sNuevoNumero As String

        If IsNumeric(sNumero.Substring(0, 2)) Then
            sNuevoNumero = Ceros_Izquierda(sNumero, 10)
        Else
            sNuevoNumero = sNumero.Substring(0, 2).ToUpper & Ceros_Izquierda(sNumero.Substring(2), 8)
        End If

        Return sNuevoNumero

    End Function

    ''' <summary>
    ''' Encrypts the UTF-8 bytes of dato with TripleDES and returns Base64. The key comes from the
    ''' fixed Base64 text, the same value as ClaveEncripto64, and the IV from the first eight
    ''' characters of sClave; an sClave shorter than eight characters throws in Substring. The
    ''' provider's default CBC mode and PKCS7 padding apply, so even an empty dato yields one 8-byte
    ''' block.
    ''' </summary>
    Public Function Encriptar(ByVal dato As String, ByVal sClave As String) As String
        'Arreglo de bytes donde guardaremos el mensaje 
        Dim Arreglo_a_Cifrar As Byte()
        'Arreglo de bytes donde guardaremos la llave 
        Dim keyArray As Byte()
        ' ASCII turns each non-ASCII character into '?', so sClave values that differ only in such
        ' characters give the same IV.
        Dim vectorInicial() As Byte = System.Text.Encoding.ASCII.GetBytes(sClave.Substring(0, 8))

        'Se guarda la llave
        keyArray = Convert.FromBase64String("UqJApvAqTI49KMR9MlI6IdYt156U2tDy")

        'Se guarda el mensaje que desea enviar a cifrar 
        Arreglo_a_Cifrar = UTF8Encoding.UTF8.GetBytes(dato)

        'Se inicializa el objeto tripledes 
        Dim tdes As New Security.Cryptography.TripleDESCryptoServiceProvider

        'Se guarda la llave en el objeto 
        tdes.Key = keyArray

        'Se guarda el vector inicial 
        tdes.IV = vectorInicial

        Return Convert.ToBase64String _
            (tdes.CreateEncryptor().TransformFinalBlock(Arreglo_a_Cifrar, 0, Arreglo_a_Cifrar.Length))

    End Function

    ''' <summary>
    ''' Same as the two-argument Encriptar except that the key is decoded from base64String. It must
    ''' decode to a length TripleDES accepts (16 or 24 bytes), or setting Key throws.
    ''' </summary>
    Public Function Encriptar(ByVal dato As String, ByVal sClave As String, base64String As String) As String
        'Arreglo de bytes donde guardaremos el mensaje 
        Dim Arreglo_a_Cifrar As Byte()
        'Arreglo de bytes donde guardaremos la llave 
        Dim keyArray As Byte()
        Dim vectorInicial() As Byte = System.Text.Encoding.ASCII.GetBytes(sClave.Substring(0, 8))

        'Se guarda la llave
        keyArray = Convert.FromBase64String(base64String)

        'Se guarda el mensaje que desea enviar a cifrar 
        Arreglo_a_Cifrar = UTF8Encoding.UTF8.GetBytes(dato)

        'Se inicializa el objeto tripledes 
        Dim tdes As New Security.Cryptography.TripleDESCryptoServiceProvider

        'Se guarda la llave en el objeto 
        tdes.Key = keyArray

        'Se guarda el vector inicial 
        tdes.IV = vectorInicial

        Return Convert.ToBase64String _
            (tdes.CreateEncryptor().TransformFinalBlock(Arreglo_a_Cifrar, 0, Arreglo_a_Cifrar.Length))

    End Function

    ''' <summary>
    ''' Reverses Encriptar with the same fixed key and an IV from sClave's first eight characters.
    ''' An empty Dato returns "" before any decoding, and a Dato that is not Base64 throws in
    ''' FromBase64String. In CBC the IV only affects the first block, so a different sClave garbles
    ''' just the first eight bytes of the result.
    ''' </summary>
    Public Function Desencriptar(ByVal Dato As String, sClave As String) As String
        If Dato.Length = 0 Then Return ""

        Dim Arreglo_a_Descifrar As Byte()
        Dim keyArray As Byte()
        Dim vectorInicial() As Byte = System.Text.Encoding.ASCII.GetBytes(sClave.Substring(0, 8))

        keyArray = Convert.FromBase64String("UqJApvAqTI49KMR9MlI6IdYt156U2tDy")
        Arreglo_a_Descifrar = Convert.FromBase64String(Dato)

        Dim tdes As New Security.Cryptography.TripleDESCryptoServiceProvider

        tdes.Key = keyArray
        tdes.IV = vectorInicial

        Return System.Text.Encoding.UTF8.GetString _
          (tdes.CreateDecryptor().TransformFinalBlock(Arreglo_a_Descifrar, 0, Arreglo_a_Descifrar.Length))

    End Function

    ''' <summary>
    ''' Counterpart of the three-argument Encriptar. base64String must be the same key text that
    ''' encrypted Dato; otherwise the padding check usually fails with a CryptographicException.
    ''' </summary>
    Public Function Desencriptar(ByVal Dato As String, sClave As String, base64String As String) As String
        If Dato.Length = 0 Then Return ""

        Dim Arreglo_a_Descifrar As Byte()
        Dim keyArray As Byte()
        Dim vectorInicial() As Byte = System.Text.Encoding.ASCII.GetBytes(sClave.Substring(0, 8))

        keyArray = Convert.FromBase64String(base64String)
        Arreglo_a_Descifrar = Convert.FromBase64String(Dato)

        Dim tdes As New Security.Cryptography.TripleDESCryptoServiceProvider

        tdes.Key = keyArray
        tdes.IV = vectorInicial

        Return System.Text.Encoding.UTF8.GetString _
          (tdes.CreateDecryptor().TransformFinalBlock(Arreglo_a_Descifrar, 0, Arreglo_a_Descifrar.Length))

    End Function

    'Completa con ceros a la izquierda hasta el largo pedido; un texto mas largo queda igual
    Public Function Ceros_Izquierda(ByVal sTexto As String, ByVal iLargo As Integer) As String
        ' Nothing is treated as an empty string, so Ceros_Izquierda(Nothing, 3) gives "000", and
        ' "123" with 5 gives "00123".
        Return If(sTexto, "").PadLeft(iLargo, "0"c)
    End Function

    'Quita los ceros a la izquierda, deshace Ceros_Izquierda
    Public Function RemueveCerosIzquierda(ByVal sTexto As String) As String
        ' Every leading zero goes, including any the text had before padding: "0005" gives "5" and
        ' "000" gives an empty string.
        Return If(sTexto, "").TrimStart("0"c)
    End Function

    'CORRIGE EL SEPARADOR DECIMAL PARA ALEMANIA, EUROPA, ETC.
    Public Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim lcl_separador As String, lcl_return As String = ""
        ' CStr formats with the current culture and adds no group separators, so only the decimal
        ' separator needs replacing. Under a comma culture, 1.5 becomes "1,5" and then "1.5".
        lcl_separador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If lcl_separador <> "." Then
            lcl_return = CStr(vOriginal)
            lcl_return = Replace(lcl_return, lcl_separador, ".")
        Else
            lcl_return = CStr(vOriginal)
        End If

        Return lcl_return
    End Function

End Module
