' Keeps the CONFIGP table from SQL Server in an in-memory DataTable, Datos, and exposes one row at
' a time through private fields and matching properties. RecargaDatosTabla or an EjecutaQry select
' fills Datos. The Move methods, the Indice setter and Buscar pick a row, and CargaDatos copies it
' into the fields after LimpiaDatos resets them. Callers edit the properties, then Agregar,
' Guardar or Eliminar build SQL text from the fields, run it on oCon and mirror the change in
' Datos. lcl_Indice, lcl_BOF and lcl_EOF form the shared cursor, and Option Strict Off lets
' untyped row values land in typed fields.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' The code needs this order: set ConnectionString (and ParametrosConexion if used), call
''' RecargaDatosTabla, then MoveFirst, Buscar or another loader before reading properties. Until a
''' row is loaded, string properties return Nothing and the rest return their type defaults, because
''' the constructor never calls LimpiaDatos.
''' </summary>
Public Class clsTablaCONFIGP
    ''' <summary>
    ''' Prepares the fields for a record that does not exist yet. lcl_Nuevo is raised and every
    ''' field is reset, while Datos, lcl_Indice and the BOF/EOF flags stay as they were, so Cancelar
    ''' can still return to the row at lcl_Indice.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        ' After this, string fields are empty, numeric ones zero, Booleans False and dates the
        ' Date default. Agregar writes exactly these values for any property the caller leaves
        ' unset.
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' The fields are reloaded from the row at the current index, undoing edits made since
    ''' NuevoRegistro. Datos keeps its rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' When lcl_Indice is -1 or no longer inside Datos, CargaDatos finds it out of range and
        ' the fields stay cleared. For example, this happens after Eliminar removed a row and left
        ' the index at Rows.Count.
        CargaDatos(lcl_Indice)
    End Sub

#Region "Funciones de LookUp, Desplazamiento, Carga de Datos, Limpia Datos, Etc"

    ''' <summary>
    ''' Reads Datos live, unlike CantidadRegistros, which is a snapshot taken by RecargaDatosTabla
    ''' or CuentaRegistros. After Agregar appends to a non-empty cache the two differ by one until
    ''' CuentaRegistros runs.
    ''' </summary>
    ReadOnly Property Count As Integer
        Get
            Count = Datos.Rows.Count
        End Get
    End Property
    ''' <summary>
    ''' Changed only by the four Move methods. The Indice setter, Buscar and CargaDatos leave both
    ''' BOF and EOF as they were, so after those calls the flags can describe an earlier position.
    ''' </summary>
    ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property
    ''' <summary>
    ''' True after MoveNext is called on the last row, or after MoveFirst or MoveLast on an empty
    ''' Datos, in which case BOF is True as well.
    ''' </summary>
    ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property
    ''' <summary>
    ''' Setting Indice both moves the cursor and loads that row, without touching BOF or EOF.
    ''' </summary>
    Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal Value As Integer)
            ' The bound is lcl_CantidadRegistros, not Datos.Rows.Count, and only values above it
            ' are rejected. With 3 rows counted, Indice = 4 is ignored. Indice = 3 or Indice = -1
            ' is stored, and CargaDatos, finding it out of range, leaves every field cleared.
            If Value > lcl_CantidadRegistros Then
                Exit Property
            Else
                lcl_Indice = Value
                CargaDatos(Value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Both flags start False, so before any Move call neither end is reported, even when Datos is
    ''' empty.
    ''' </summary>
    Dim lcl_BOF As Boolean
    Dim lcl_EOF As Boolean
    ''' <summary>
    ''' Copies the row at position vIndice of Datos into the lcl_ fields. Each column is read only
    ''' when Datos has it, so a narrower result from an EjecutaQry select still loads, and the
    ''' missing columns keep the defaults LimpiaDatos just set. lcl_Indice is not changed here,
    ''' which is how Buscar loads a row without moving the cursor.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)

        ' Clearing first means no value from the previously loaded row survives, whether the index
        ' is out of range or a column is absent.
        LimpiaDatos()
        ' An empty table, a negative index or one at or past Rows.Count loads nothing. With 3
        ' rows, vIndice 0 to 2 load a row, while 3 or -1 leave the fields cleared.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then

        Else
            ' For most columns a database null becomes "" for text or 0 for numbers through IIf. A
            ' null column and a blank one therefore look the same to the caller, and Guardar
            ' writes them back as '' or 0.
            If Datos.Columns.Contains("EMPRESA") Then lcl_EMPRESA = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMPRESA")), "", Datos.Rows(vIndice).Item("EMPRESA"))
            If Datos.Columns.Contains("SERIE") Then lcl_SERIE = IIf(IsDBNull(Datos.Rows(vIndice).Item("SERIE")), "", Datos.Rows(vIndice).Item("SERIE"))
            If Datos.Columns.Contains("RAZON") Then lcl_RAZON = IIf(IsDBNull(Datos.Rows(vIndice).Item("RAZON")), "", Datos.Rows(vIndice).Item("RAZON"))
            If Datos.Columns.Contains("RUT") Then lcl_RUT = IIf(IsDBNull(Datos.Rows(vIndice).Item("RUT")), "", Datos.Rows(vIndice).Item("RUT"))
            If Datos.Columns.Contains("NCORTO") Then lcl_NCORTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NCORTO")), "", Datos.Rows(vIndice).Item("NCORTO"))
            If Datos.Columns.Contains("DIRECCION") Then lcl_DIRECCION = IIf(IsDBNull(Datos.Rows(vIndice).Item("DIRECCION")), "", Datos.Rows(vIndice).Item("DIRECCION"))
            If Datos.Columns.Contains("CIUDAD") Then lcl_CIUDAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("CIUDAD")), "", Datos.Rows(vIndice).Item("CIUDAD"))
            If Datos.Columns.Contains("PAIS") Then lcl_PAIS = IIf(IsDBNull(Datos.Rows(vIndice).Item("PAIS")), "", Datos.Rows(vIndice).Item("PAIS"))
            If Datos.Columns.Contains("TELEFONOS") Then lcl_TELEFONOS = IIf(IsDBNull(Datos.Rows(vIndice).Item("TELEFONOS")), "", Datos.Rows(vIndice).Item("TELEFONOS"))
            If Datos.Columns.Contains("GIRO") Then lcl_GIRO = IIf(IsDBNull(Datos.Rows(vIndice).Item("GIRO")), "", Datos.Rows(vIndice).Item("GIRO"))
            If Datos.Columns.Contains("LLAVE1") Then lcl_LLAVE1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLAVE1")), 0, Datos.Rows(vIndice).Item("LLAVE1"))
            If Datos.Columns.Contains("LLAVE2") Then lcl_LLAVE2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLAVE2")), 0, Datos.Rows(vIndice).Item("LLAVE2"))
            If Datos.Columns.Contains("LLAVE3") Then lcl_LLAVE3 = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLAVE3")), 0, Datos.Rows(vIndice).Item("LLAVE3"))
            If Datos.Columns.Contains("SUPERVISOR") Then lcl_SUPERVISOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUPERVISOR")), "", Datos.Rows(vIndice).Item("SUPERVISOR"))
            If Datos.Columns.Contains("IVAPAIS") Then lcl_IVAPAIS = IIf(IsDBNull(Datos.Rows(vIndice).Item("IVAPAIS")), 0, Datos.Rows(vIndice).Item("IVAPAIS"))
            If Datos.Columns.Contains("MRESTO") Then lcl_MRESTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("MRESTO")), "", Datos.Rows(vIndice).Item("MRESTO"))
            If Datos.Columns.Contains("REGISTRO") Then lcl_REGISTRO = IIf(IsDBNull(Datos.Rows(vIndice).Item("REGISTRO")), "", Datos.Rows(vIndice).Item("REGISTRO"))
            If Datos.Columns.Contains("METODOPPP") Then lcl_METODOPPP = IIf(IsDBNull(Datos.Rows(vIndice).Item("METODOPPP")), "", Datos.Rows(vIndice).Item("METODOPPP"))
            ' DOCINTPPP and the other Boolean columns are read with no null test, so those columns
            ' are expected to hold a value in every row. The assignment converts the row value to
            ' Boolean at run time.
            If Datos.Columns.Contains("DOCINTPPP") Then lcl_DOCINTPPP = Datos.Rows(vIndice).Item("DOCINTPPP")
            If Datos.Columns.Contains("NUMBASE") Then lcl_NUMBASE = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUMBASE")), 0, Datos.Rows(vIndice).Item("NUMBASE"))
            If Datos.Columns.Contains("NUMVERSION") Then lcl_NUMVERSION = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUMVERSION")), 0, Datos.Rows(vIndice).Item("NUMVERSION"))
            If Datos.Columns.Contains("CADENA") Then lcl_CADENA = IIf(IsDBNull(Datos.Rows(vIndice).Item("CADENA")), "", Datos.Rows(vIndice).Item("CADENA"))
            If Datos.Columns.Contains("TIPOMG") Then lcl_TIPOMG = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPOMG")), 0, Datos.Rows(vIndice).Item("TIPOMG"))
            If Datos.Columns.Contains("LLAVE4") Then lcl_LLAVE4 = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLAVE4")), 0, Datos.Rows(vIndice).Item("LLAVE4"))
            If Datos.Columns.Contains("LLAVE5") Then lcl_LLAVE5 = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLAVE5")), 0, Datos.Rows(vIndice).Item("LLAVE5"))
            If Datos.Columns.Contains("LLAVE6") Then lcl_LLAVE6 = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLAVE6")), 0, Datos.Rows(vIndice).Item("LLAVE6"))
            If Datos.Columns.Contains("LLAVE7") Then lcl_LLAVE7 = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLAVE7")), 0, Datos.Rows(vIndice).Item("LLAVE7"))
            If Datos.Columns.Contains("SUCESTRICT") Then lcl_SUCESTRICT = Datos.Rows(vIndice).Item("SUCESTRICT")
            If Datos.Columns.Contains("CRITTASA") Then lcl_CRITTASA = IIf(IsDBNull(Datos.Rows(vIndice).Item("CRITTASA")), "", Datos.Rows(vIndice).Item("CRITTASA"))
            If Datos.Columns.Contains("COMOVPROD") Then lcl_COMOVPROD = IIf(IsDBNull(Datos.Rows(vIndice).Item("COMOVPROD")), "", Datos.Rows(vIndice).Item("COMOVPROD"))
            If Datos.Columns.Contains("KOEN") Then lcl_KOEN = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOEN")), "", Datos.Rows(vIndice).Item("KOEN"))
            If Datos.Columns.Contains("ACTECO") Then lcl_ACTECO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ACTECO")), "", Datos.Rows(vIndice).Item("ACTECO"))
            If Datos.Columns.Contains("NRORESOL") Then lcl_NRORESOL = IIf(IsDBNull(Datos.Rows(vIndice).Item("NRORESOL")), "", Datos.Rows(vIndice).Item("NRORESOL"))
            ' For a null date a string is assigned instead of a Date, and its conversion to Date
            ' happens at run time under Option Strict Off. FECHINIPPP, FECHINIFRS and FECHRESOLB
            ' follow the same pattern.
            If Datos.Columns.Contains("FECHRESOL") Then lcl_FECHRESOL = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHRESOL")), "#12:00:00#", Datos.Rows(vIndice).Item("FECHRESOL"))
            If Datos.Columns.Contains("GDVAFECRE") Then lcl_GDVAFECRE = Datos.Rows(vIndice).Item("GDVAFECRE")
            If Datos.Columns.Contains("CDOCENLIN") Then lcl_CDOCENLIN = Datos.Rows(vIndice).Item("CDOCENLIN")
            If Datos.Columns.Contains("VERSION") Then lcl_VERSION = IIf(IsDBNull(Datos.Rows(vIndice).Item("VERSION")), 0, Datos.Rows(vIndice).Item("VERSION"))
            If Datos.Columns.Contains("EXCLUGRI") Then lcl_EXCLUGRI = Datos.Rows(vIndice).Item("EXCLUGRI")
            If Datos.Columns.Contains("FIRMAELEC") Then lcl_FIRMAELEC = IIf(IsDBNull(Datos.Rows(vIndice).Item("FIRMAELEC")), "", Datos.Rows(vIndice).Item("FIRMAELEC"))
            If Datos.Columns.Contains("GRPAFEPPP") Then lcl_GRPAFEPPP = Datos.Rows(vIndice).Item("GRPAFEPPP")
            If Datos.Columns.Contains("REGNUEVO") Then lcl_REGNUEVO = IIf(IsDBNull(Datos.Rows(vIndice).Item("REGNUEVO")), "", Datos.Rows(vIndice).Item("REGNUEVO"))
            If Datos.Columns.Contains("CTAMULTI") Then lcl_CTAMULTI = Datos.Rows(vIndice).Item("CTAMULTI")
            If Datos.Columns.Contains("CRIPRIPPP") Then lcl_CRIPRIPPP = IIf(IsDBNull(Datos.Rows(vIndice).Item("CRIPRIPPP")), "", Datos.Rows(vIndice).Item("CRIPRIPPP"))
            If Datos.Columns.Contains("VISAPRESU") Then lcl_VISAPRESU = IIf(IsDBNull(Datos.Rows(vIndice).Item("VISAPRESU")), "", Datos.Rows(vIndice).Item("VISAPRESU"))
            If Datos.Columns.Contains("CODPENTA") Then lcl_CODPENTA = IIf(IsDBNull(Datos.Rows(vIndice).Item("CODPENTA")), "", Datos.Rows(vIndice).Item("CODPENTA"))
            If Datos.Columns.Contains("EXENTAIVA") Then lcl_EXENTAIVA = Datos.Rows(vIndice).Item("EXENTAIVA")
            If Datos.Columns.Contains("CONDESPRO") Then lcl_CONDESPRO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CONDESPRO")), "", Datos.Rows(vIndice).Item("CONDESPRO"))
            If Datos.Columns.Contains("BUSCANBOD") Then lcl_BUSCANBOD = IIf(IsDBNull(Datos.Rows(vIndice).Item("BUSCANBOD")), "", Datos.Rows(vIndice).Item("BUSCANBOD"))
            If Datos.Columns.Contains("CONVIGCRED") Then lcl_CONVIGCRED = IIf(IsDBNull(Datos.Rows(vIndice).Item("CONVIGCRED")), "", Datos.Rows(vIndice).Item("CONVIGCRED"))
            If Datos.Columns.Contains("ENTICONPRO") Then lcl_ENTICONPRO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENTICONPRO")), "", Datos.Rows(vIndice).Item("ENTICONPRO"))
            If Datos.Columns.Contains("TRANAFEPPP") Then lcl_TRANAFEPPP = Datos.Rows(vIndice).Item("TRANAFEPPP")
            If Datos.Columns.Contains("REGACTIV") Then lcl_REGACTIV = Datos.Rows(vIndice).Item("REGACTIV")
            If Datos.Columns.Contains("FECHINIPPP") Then lcl_FECHINIPPP = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHINIPPP")), "#12:00:00#", Datos.Rows(vIndice).Item("FECHINIPPP"))
            If Datos.Columns.Contains("HORAHHMM") Then lcl_HORAHHMM = Datos.Rows(vIndice).Item("HORAHHMM")
            If Datos.Columns.Contains("NVVAFECRE") Then lcl_NVVAFECRE = Datos.Rows(vIndice).Item("NVVAFECRE")
            If Datos.Columns.Contains("GENLIDISRE") Then lcl_GENLIDISRE = Datos.Rows(vIndice).Item("GENLIDISRE")
            If Datos.Columns.Contains("SEPDESCREC") Then lcl_SEPDESCREC = Datos.Rows(vIndice).Item("SEPDESCREC")
            If Datos.Columns.Contains("DEUTASADIA") Then lcl_DEUTASADIA = IIf(IsDBNull(Datos.Rows(vIndice).Item("DEUTASADIA")), "", Datos.Rows(vIndice).Item("DEUTASADIA"))
            If Datos.Columns.Contains("RAZONAMP") Then lcl_RAZONAMP = IIf(IsDBNull(Datos.Rows(vIndice).Item("RAZONAMP")), "", Datos.Rows(vIndice).Item("RAZONAMP"))
            If Datos.Columns.Contains("CAUCIEOTOB") Then lcl_CAUCIEOTOB = Datos.Rows(vIndice).Item("CAUCIEOTOB")
            If Datos.Columns.Contains("SITIOWEB") Then lcl_SITIOWEB = IIf(IsDBNull(Datos.Rows(vIndice).Item("SITIOWEB")), "", Datos.Rows(vIndice).Item("SITIOWEB"))
            If Datos.Columns.Contains("DIREFTP") Then lcl_DIREFTP = IIf(IsDBNull(Datos.Rows(vIndice).Item("DIREFTP")), "", Datos.Rows(vIndice).Item("DIREFTP"))
            If Datos.Columns.Contains("USUAFTP") Then lcl_USUAFTP = IIf(IsDBNull(Datos.Rows(vIndice).Item("USUAFTP")), "", Datos.Rows(vIndice).Item("USUAFTP"))
            If Datos.Columns.Contains("CLAVFTP") Then lcl_CLAVFTP = IIf(IsDBNull(Datos.Rows(vIndice).Item("CLAVFTP")), "", Datos.Rows(vIndice).Item("CLAVFTP"))
            If Datos.Columns.Contains("PUERTOFTP") Then lcl_PUERTOFTP = IIf(IsDBNull(Datos.Rows(vIndice).Item("PUERTOFTP")), "", Datos.Rows(vIndice).Item("PUERTOFTP"))
            If Datos.Columns.Contains("CARPETAFTP") Then lcl_CARPETAFTP = IIf(IsDBNull(Datos.Rows(vIndice).Item("CARPETAFTP")), "", Datos.Rows(vIndice).Item("CARPETAFTP"))
            If Datos.Columns.Contains("GIROAMP") Then lcl_GIROAMP = IIf(IsDBNull(Datos.Rows(vIndice).Item("GIROAMP")), "", Datos.Rows(vIndice).Item("GIROAMP"))
            If Datos.Columns.Contains("SUCUAMP") Then lcl_SUCUAMP = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUCUAMP")), "", Datos.Rows(vIndice).Item("SUCUAMP"))
            If Datos.Columns.Contains("VISARESER") Then lcl_VISARESER = IIf(IsDBNull(Datos.Rows(vIndice).Item("VISARESER")), "", Datos.Rows(vIndice).Item("VISARESER"))
            If Datos.Columns.Contains("ODDREQVB") Then lcl_ODDREQVB = Datos.Rows(vIndice).Item("ODDREQVB")
            If Datos.Columns.Contains("PPPENDOLAR") Then lcl_PPPENDOLAR = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPENDOLAR")), "", Datos.Rows(vIndice).Item("PPPENDOLAR"))
            If Datos.Columns.Contains("BOLCONILA") Then lcl_BOLCONILA = Datos.Rows(vIndice).Item("BOLCONILA")
            If Datos.Columns.Contains("CONTRALOR") Then lcl_CONTRALOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("CONTRALOR")), 0, Datos.Rows(vIndice).Item("CONTRALOR"))
            If Datos.Columns.Contains("ARRSUJALIQ") Then lcl_ARRSUJALIQ = IIf(IsDBNull(Datos.Rows(vIndice).Item("ARRSUJALIQ")), "", Datos.Rows(vIndice).Item("ARRSUJALIQ"))
            If Datos.Columns.Contains("RETAUTSII") Then lcl_RETAUTSII = Datos.Rows(vIndice).Item("RETAUTSII")
            If Datos.Columns.Contains("PAGAFEVEN") Then lcl_PAGAFEVEN = Datos.Rows(vIndice).Item("PAGAFEVEN")
            If Datos.Columns.Contains("CPAGENLIN") Then lcl_CPAGENLIN = Datos.Rows(vIndice).Item("CPAGENLIN")
            If Datos.Columns.Contains("FECHINIFRS") Then lcl_FECHINIFRS = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHINIFRS")), "#12:00:00#", Datos.Rows(vIndice).Item("FECHINIFRS"))
            If Datos.Columns.Contains("CONTABIFRS") Then lcl_CONTABIFRS = IIf(IsDBNull(Datos.Rows(vIndice).Item("CONTABIFRS")), 0, Datos.Rows(vIndice).Item("CONTABIFRS"))
            If Datos.Columns.Contains("PPPNORMAL") Then lcl_PPPNORMAL = Datos.Rows(vIndice).Item("PPPNORMAL")
            If Datos.Columns.Contains("USARAZAMP") Then lcl_USARAZAMP = Datos.Rows(vIndice).Item("USARAZAMP")
            If Datos.Columns.Contains("CADENAMOV") Then lcl_CADENAMOV = IIf(IsDBNull(Datos.Rows(vIndice).Item("CADENAMOV")), "", Datos.Rows(vIndice).Item("CADENAMOV"))
            If Datos.Columns.Contains("NRORESOLB") Then lcl_NRORESOLB = IIf(IsDBNull(Datos.Rows(vIndice).Item("NRORESOLB")), "", Datos.Rows(vIndice).Item("NRORESOLB"))
            If Datos.Columns.Contains("FECHRESOLB") Then lcl_FECHRESOLB = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHRESOLB")), "#12:00:00#", Datos.Rows(vIndice).Item("FECHRESOLB"))
            If Datos.Columns.Contains("OCCREQVB") Then lcl_OCCREQVB = Datos.Rows(vIndice).Item("OCCREQVB")
            If Datos.Columns.Contains("COMUNA") Then lcl_COMUNA = IIf(IsDBNull(Datos.Rows(vIndice).Item("COMUNA")), "", Datos.Rows(vIndice).Item("COMUNA"))
            If Datos.Columns.Contains("FOLIOELEC") Then lcl_FOLIOELEC = Datos.Rows(vIndice).Item("FOLIOELEC")
            If Datos.Columns.Contains("VERSIONACT") Then lcl_VERSIONACT = IIf(IsDBNull(Datos.Rows(vIndice).Item("VERSIONACT")), "", Datos.Rows(vIndice).Item("VERSIONACT"))
            If Datos.Columns.Contains("DONACIONES") Then lcl_DONACIONES = Datos.Rows(vIndice).Item("DONACIONES")
            If Datos.Columns.Contains("TRANSBANK") Then lcl_TRANSBANK = Datos.Rows(vIndice).Item("TRANSBANK")
            If Datos.Columns.Contains("CONORSAN") Then lcl_CONORSAN = Datos.Rows(vIndice).Item("CONORSAN")
            If Datos.Columns.Contains("CODORSAN") Then lcl_CODORSAN = IIf(IsDBNull(Datos.Rows(vIndice).Item("CODORSAN")), "", Datos.Rows(vIndice).Item("CODORSAN"))
            If Datos.Columns.Contains("SERORSAN") Then lcl_SERORSAN = IIf(IsDBNull(Datos.Rows(vIndice).Item("SERORSAN")), "", Datos.Rows(vIndice).Item("SERORSAN"))
            If Datos.Columns.Contains("VARIPPP") Then lcl_VARIPPP = IIf(IsDBNull(Datos.Rows(vIndice).Item("VARIPPP")), 0, Datos.Rows(vIndice).Item("VARIPPP"))
            If Datos.Columns.Contains("URBANIZ") Then lcl_URBANIZ = IIf(IsDBNull(Datos.Rows(vIndice).Item("URBANIZ")), "", Datos.Rows(vIndice).Item("URBANIZ"))
            If Datos.Columns.Contains("PROVINCIA") Then lcl_PROVINCIA = IIf(IsDBNull(Datos.Rows(vIndice).Item("PROVINCIA")), "", Datos.Rows(vIndice).Item("PROVINCIA"))
            If Datos.Columns.Contains("DEPARTAME") Then lcl_DEPARTAME = IIf(IsDBNull(Datos.Rows(vIndice).Item("DEPARTAME")), "", Datos.Rows(vIndice).Item("DEPARTAME"))
            If Datos.Columns.Contains("DISTRITO") Then lcl_DISTRITO = IIf(IsDBNull(Datos.Rows(vIndice).Item("DISTRITO")), "", Datos.Rows(vIndice).Item("DISTRITO"))
            If Datos.Columns.Contains("CODUBIGEO") Then lcl_CODUBIGEO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CODUBIGEO")), "", Datos.Rows(vIndice).Item("CODUBIGEO"))
            If Datos.Columns.Contains("TIPORUC") Then lcl_TIPORUC = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPORUC")), "", Datos.Rows(vIndice).Item("TIPORUC"))
        End If
    End Sub
    ''' <summary>
    ''' Advances the cursor by one and loads that row. At the last row it sets EOF and returns
    ''' without changing the index or the fields. With 3 rows and lcl_Indice 1, a call moves to 2
    ''' and loads it; a second call finds 2 &gt;= 2, sets EOF and stays on 2.
    ''' </summary>
    Public Sub MoveNext()
        ' The limit comes from Datos.Rows.Count, so rows appended by Agregar are reachable here
        ' even before CuentaRegistros runs. On an empty table the limit is -1, so even the
        ' starting index -1 ends at EOF.
        If lcl_Indice >= (Datos.Rows.Count - 1) Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If

        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice += 1
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Mirror of MoveNext. At position 0, or at -1 before any row is selected, BOF is set and
    ''' nothing is loaded; otherwise the index drops by one and that row is loaded.
    ''' </summary>
    Public Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If

        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice -= 1
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Jumps to Rows.Count - 1 and loads it. An empty Datos sets both BOF and EOF and leaves
    ''' lcl_Indice unchanged, which lets callers detect that there are no rows.
    ''' </summary>
    Public Sub MoveLast()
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
    ''' <summary>
    ''' Jumps to row 0 and loads it; on an empty Datos both flags are set and nothing is loaded.
    ''' Agregar calls this after reloading a table that was empty, so the fields then hold whichever
    ''' row the server returned first.
    ''' </summary>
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
    ''' Resets every field before a load or for a new record. Strings become "" and numbers 0. The
    ''' fields set to Nothing take their type default: False for Boolean, 0 for Decimal and the Date
    ''' default for dates.
    ''' </summary>
    Private Sub LimpiaDatos()

        lcl_EMPRESA = ""
        lcl_SERIE = ""
        lcl_RAZON = ""
        lcl_RUT = ""
        lcl_NCORTO = ""
        lcl_DIRECCION = ""
        lcl_CIUDAD = ""
        lcl_PAIS = ""
        lcl_TELEFONOS = ""
        lcl_GIRO = ""
        lcl_LLAVE1 = 0
        lcl_LLAVE2 = 0
        lcl_LLAVE3 = 0
        lcl_SUPERVISOR = ""
        lcl_IVAPAIS = 0
        lcl_MRESTO = ""
        lcl_REGISTRO = ""
        lcl_METODOPPP = ""
        lcl_DOCINTPPP = Nothing
        lcl_NUMBASE = 0
        lcl_NUMVERSION = 0
        lcl_CADENA = ""
        lcl_TIPOMG = 0
        lcl_LLAVE4 = 0
        lcl_LLAVE5 = 0
        lcl_LLAVE6 = 0
        lcl_LLAVE7 = 0
        lcl_SUCESTRICT = Nothing
        lcl_CRITTASA = ""
        lcl_COMOVPROD = ""
        lcl_KOEN = ""
        lcl_ACTECO = ""
        lcl_NRORESOL = ""
        ' A cleared date is the Date default, and Agregar and Guardar write only its day part.
        ' Saving a record whose dates were never set therefore stores that default day, not a
        ' null.
        lcl_FECHRESOL = Nothing
        lcl_GDVAFECRE = Nothing
        lcl_CDOCENLIN = Nothing
        lcl_VERSION = 0
        lcl_EXCLUGRI = Nothing
        lcl_FIRMAELEC = ""
        lcl_GRPAFEPPP = Nothing
        lcl_REGNUEVO = ""
        lcl_CTAMULTI = Nothing
        lcl_CRIPRIPPP = ""
        lcl_VISAPRESU = ""
        lcl_CODPENTA = ""
        lcl_EXENTAIVA = Nothing
        lcl_CONDESPRO = ""
        lcl_BUSCANBOD = ""
        lcl_CONVIGCRED = ""
        lcl_ENTICONPRO = ""
        lcl_TRANAFEPPP = Nothing
        lcl_REGACTIV = Nothing
        lcl_FECHINIPPP = Nothing
        lcl_HORAHHMM = Nothing
        lcl_NVVAFECRE = Nothing
        lcl_GENLIDISRE = Nothing
        lcl_SEPDESCREC = Nothing
        lcl_DEUTASADIA = ""
        lcl_RAZONAMP = ""
        lcl_CAUCIEOTOB = Nothing
        lcl_SITIOWEB = ""
        lcl_DIREFTP = ""
        lcl_USUAFTP = ""
        lcl_CLAVFTP = ""
        lcl_PUERTOFTP = ""
        lcl_CARPETAFTP = ""
        lcl_GIROAMP = ""
        lcl_SUCUAMP = ""
        lcl_VISARESER = ""
        lcl_ODDREQVB = Nothing
        lcl_PPPENDOLAR = ""
        lcl_BOLCONILA = Nothing
        lcl_CONTRALOR = 0
        lcl_ARRSUJALIQ = ""
        lcl_RETAUTSII = Nothing
        lcl_PAGAFEVEN = Nothing
        lcl_CPAGENLIN = Nothing
        lcl_FECHINIFRS = Nothing
        lcl_CONTABIFRS = 0
        lcl_PPPNORMAL = Nothing
        lcl_USARAZAMP = Nothing
        lcl_CADENAMOV = ""
        lcl_NRORESOLB = ""
        lcl_FECHRESOLB = Nothing
        lcl_OCCREQVB = Nothing
        lcl_COMUNA = ""
        lcl_FOLIOELEC = Nothing
        lcl_VERSIONACT = ""
        lcl_DONACIONES = Nothing
        lcl_TRANSBANK = Nothing
        lcl_CONORSAN = Nothing
        lcl_CODORSAN = ""
        lcl_SERORSAN = ""
        lcl_VARIPPP = Nothing
        lcl_URBANIZ = ""
        lcl_PROVINCIA = ""
        lcl_DEPARTAME = ""
        lcl_DISTRITO = ""
        lcl_CODUBIGEO = ""
        lcl_TIPORUC = ""
    End Sub

#End Region

#Region "Propiedades de la Tabla"

    ''' <summary>
    ''' Raised by NuevoRegistro and lowered by Cancelar, or by Agregar when it appends to a
    ''' non-empty cache; the empty-cache path of Agregar leaves it as it was. Callers can also set
    ''' it through Nuevo.
    ''' </summary>
    Private lcl_Nuevo As Boolean
    Property Nuevo() As Boolean
        Get
            Nuevo = lcl_Nuevo
        End Get
        Set(ByVal Value As Boolean)
            lcl_Nuevo = Value
        End Set
    End Property

    ''' <summary>
    ''' Each property in this region is a plain get/set over its lcl_ field with no checks. A column
    ''' is handled in six places that must stay in step: LimpiaDatos, CargaDatos, the INSERT text
    ''' and new row in Agregar, and the UPDATE text and row refresh in Guardar.
    ''' </summary>
    Private lcl_EMPRESA As String
    ''' <summary>
    ''' EMPRESA is the key: Guardar and Eliminar match the database row by it, and the one-argument
    ''' Buscar searches it. Changing it before Guardar therefore targets a different row instead of
    ''' renaming this one.
    ''' </summary>
    Property EMPRESA() As String
        Get
            EMPRESA = lcl_EMPRESA
        End Get
        Set(ByVal Value As String)
            lcl_EMPRESA = Value
        End Set
    End Property
    Private lcl_SERIE As String
    Property SERIE() As String
        Get
            SERIE = lcl_SERIE
        End Get
        Set(ByVal Value As String)
            lcl_SERIE = Value
        End Set
    End Property
    Private lcl_RAZON As String
    Property RAZON() As String
        Get
            RAZON = lcl_RAZON
        End Get
        Set(ByVal Value As String)
            lcl_RAZON = Value
        End Set
    End Property
    Private lcl_RUT As String
    Property RUT() As String
        Get
            RUT = lcl_RUT
        End Get
        Set(ByVal Value As String)
            lcl_RUT = Value
        End Set
    End Property
    Private lcl_NCORTO As String
    Property NCORTO() As String
        Get
            NCORTO = lcl_NCORTO
        End Get
        Set(ByVal Value As String)
            lcl_NCORTO = Value
        End Set
    End Property
    Private lcl_DIRECCION As String
    Property DIRECCION() As String
        Get
            DIRECCION = lcl_DIRECCION
        End Get
        Set(ByVal Value As String)
            lcl_DIRECCION = Value
        End Set
    End Property
    Private lcl_CIUDAD As String
    Property CIUDAD() As String
        Get
            CIUDAD = lcl_CIUDAD
        End Get
        Set(ByVal Value As String)
            lcl_CIUDAD = Value
        End Set
    End Property
    Private lcl_PAIS As String
    Property PAIS() As String
        Get
            PAIS = lcl_PAIS
        End Get
        Set(ByVal Value As String)
            lcl_PAIS = Value
        End Set
    End Property
    Private lcl_TELEFONOS As String
    Property TELEFONOS() As String
        Get
            TELEFONOS = lcl_TELEFONOS
        End Get
        Set(ByVal Value As String)
            lcl_TELEFONOS = Value
        End Set
    End Property
    Private lcl_GIRO As String
    Property GIRO() As String
        Get
            GIRO = lcl_GIRO
        End Get
        Set(ByVal Value As String)
            lcl_GIRO = Value
        End Set
    End Property
    ''' <summary>
    ''' Integer fields are written into SQL with plain ToString. A null column loads as 0, which
    ''' Guardar then writes back as 0.
    ''' </summary>
    Private lcl_LLAVE1 As Integer
    Property LLAVE1() As Integer
        Get
            LLAVE1 = lcl_LLAVE1
        End Get
        Set(ByVal Value As Integer)
            lcl_LLAVE1 = Value
        End Set
    End Property
    Private lcl_LLAVE2 As Integer
    Property LLAVE2() As Integer
        Get
            LLAVE2 = lcl_LLAVE2
        End Get
        Set(ByVal Value As Integer)
            lcl_LLAVE2 = Value
        End Set
    End Property
    Private lcl_LLAVE3 As Integer
    Property LLAVE3() As Integer
        Get
            LLAVE3 = lcl_LLAVE3
        End Get
        Set(ByVal Value As Integer)
            lcl_LLAVE3 = Value
        End Set
    End Property
    Private lcl_SUPERVISOR As String
    Property SUPERVISOR() As String
        Get
            SUPERVISOR = lcl_SUPERVISOR
        End Get
        Set(ByVal Value As String)
            lcl_SUPERVISOR = Value
        End Set
    End Property
    Private lcl_IVAPAIS As Integer
    Property IVAPAIS() As Integer
        Get
            IVAPAIS = lcl_IVAPAIS
        End Get
        Set(ByVal Value As Integer)
            lcl_IVAPAIS = Value
        End Set
    End Property
    Private lcl_MRESTO As String
    Property MRESTO() As String
        Get
            MRESTO = lcl_MRESTO
        End Get
        Set(ByVal Value As String)
            lcl_MRESTO = Value
        End Set
    End Property
    Private lcl_REGISTRO As String
    Property REGISTRO() As String
        Get
            REGISTRO = lcl_REGISTRO
        End Get
        Set(ByVal Value As String)
            lcl_REGISTRO = Value
        End Set
    End Property
    Private lcl_METODOPPP As String
    Property METODOPPP() As String
        Get
            METODOPPP = lcl_METODOPPP
        End Get
        Set(ByVal Value As String)
            lcl_METODOPPP = Value
        End Set
    End Property
    ''' <summary>
    ''' Boolean fields enter the INSERT and UPDATE text as Boolean.ToString output, the unquoted
    ''' words True or False, and are stored in Datos as Boolean.
    ''' </summary>
    Private lcl_DOCINTPPP As Boolean
    Property DOCINTPPP() As Boolean
        Get
            DOCINTPPP = lcl_DOCINTPPP
        End Get
        Set(ByVal Value As Boolean)
            lcl_DOCINTPPP = Value
        End Set
    End Property
    ''' <summary>
    ''' Double fields pass through CorrigeDecimal before entering SQL, so a comma decimal separator
    ''' of the current culture is written as a point; 2,5 under such a culture becomes 2.5.
    ''' </summary>
    Private lcl_NUMBASE As Double
    Property NUMBASE() As Double
        Get
            NUMBASE = lcl_NUMBASE
        End Get
        Set(ByVal Value As Double)
            lcl_NUMBASE = Value
        End Set
    End Property
    Private lcl_NUMVERSION As Double
    Property NUMVERSION() As Double
        Get
            NUMVERSION = lcl_NUMVERSION
        End Get
        Set(ByVal Value As Double)
            lcl_NUMVERSION = Value
        End Set
    End Property
    Private lcl_CADENA As String
    Property CADENA() As String
        Get
            CADENA = lcl_CADENA
        End Get
        Set(ByVal Value As String)
            lcl_CADENA = Value
        End Set
    End Property
    Private lcl_TIPOMG As Double
    Property TIPOMG() As Double
        Get
            TIPOMG = lcl_TIPOMG
        End Get
        Set(ByVal Value As Double)
            lcl_TIPOMG = Value
        End Set
    End Property
    Private lcl_LLAVE4 As Integer
    Property LLAVE4() As Integer
        Get
            LLAVE4 = lcl_LLAVE4
        End Get
        Set(ByVal Value As Integer)
            lcl_LLAVE4 = Value
        End Set
    End Property
    Private lcl_LLAVE5 As Integer
    Property LLAVE5() As Integer
        Get
            LLAVE5 = lcl_LLAVE5
        End Get
        Set(ByVal Value As Integer)
            lcl_LLAVE5 = Value
        End Set
    End Property
    Private lcl_LLAVE6 As Integer
    Property LLAVE6() As Integer
        Get
            LLAVE6 = lcl_LLAVE6
        End Get
        Set(ByVal Value As Integer)
            lcl_LLAVE6 = Value
        End Set
    End Property
    Private lcl_LLAVE7 As Integer
    Property LLAVE7() As Integer
        Get
            LLAVE7 = lcl_LLAVE7
        End Get
        Set(ByVal Value As Integer)
            lcl_LLAVE7 = Value
        End Set
    End Property
    Private lcl_SUCESTRICT As Boolean
    Property SUCESTRICT() As Boolean
        Get
            SUCESTRICT = lcl_SUCESTRICT
        End Get
        Set(ByVal Value As Boolean)
            lcl_SUCESTRICT = Value
        End Set
    End Property
    Private lcl_CRITTASA As String
    Property CRITTASA() As String
        Get
            CRITTASA = lcl_CRITTASA
        End Get
        Set(ByVal Value As String)
            lcl_CRITTASA = Value
        End Set
    End Property
    Private lcl_COMOVPROD As String
    Property COMOVPROD() As String
        Get
            COMOVPROD = lcl_COMOVPROD
        End Get
        Set(ByVal Value As String)
            lcl_COMOVPROD = Value
        End Set
    End Property
    Private lcl_KOEN As String
    Property KOEN() As String
        Get
            KOEN = lcl_KOEN
        End Get
        Set(ByVal Value As String)
            lcl_KOEN = Value
        End Set
    End Property
    Private lcl_ACTECO As String
    Property ACTECO() As String
        Get
            ACTECO = lcl_ACTECO
        End Get
        Set(ByVal Value As String)
            lcl_ACTECO = Value
        End Set
    End Property
    Private lcl_NRORESOL As String
    Property NRORESOL() As String
        Get
            NRORESOL = lcl_NRORESOL
        End Get
        Set(ByVal Value As String)
            lcl_NRORESOL = Value
        End Set
    End Property
    ''' <summary>
    ''' Date fields are written to SQL as ODBC date escapes, {d 'yyyy-MM-dd'}, so any time of day
    ''' held here is dropped in the database while Datos keeps the full value.
    ''' </summary>
    Private lcl_FECHRESOL As Date
    Property FECHRESOL() As Date
        Get
            FECHRESOL = lcl_FECHRESOL
        End Get
        Set(ByVal Value As Date)
            lcl_FECHRESOL = Value
        End Set
    End Property
    Private lcl_GDVAFECRE As Boolean
    Property GDVAFECRE() As Boolean
        Get
            GDVAFECRE = lcl_GDVAFECRE
        End Get
        Set(ByVal Value As Boolean)
            lcl_GDVAFECRE = Value
        End Set
    End Property
    Private lcl_CDOCENLIN As Boolean
    Property CDOCENLIN() As Boolean
        Get
            CDOCENLIN = lcl_CDOCENLIN
        End Get
        Set(ByVal Value As Boolean)
            lcl_CDOCENLIN = Value
        End Set
    End Property
    Private lcl_VERSION As Integer
    Property VERSION() As Integer
        Get
            VERSION = lcl_VERSION
        End Get
        Set(ByVal Value As Integer)
            lcl_VERSION = Value
        End Set
    End Property
    Private lcl_EXCLUGRI As Boolean
    Property EXCLUGRI() As Boolean
        Get
            EXCLUGRI = lcl_EXCLUGRI
        End Get
        Set(ByVal Value As Boolean)
            lcl_EXCLUGRI = Value
        End Set
    End Property
    Private lcl_FIRMAELEC As String
    Property FIRMAELEC() As String
        Get
            FIRMAELEC = lcl_FIRMAELEC
        End Get
        Set(ByVal Value As String)
            lcl_FIRMAELEC = Value
        End Set
    End Property
    Private lcl_GRPAFEPPP As Boolean
    Property GRPAFEPPP() As Boolean
        Get
            GRPAFEPPP = lcl_GRPAFEPPP
        End Get
        Set(ByVal Value As Boolean)
            lcl_GRPAFEPPP = Value
        End Set
    End Property
    Private lcl_REGNUEVO As String
    Property REGNUEVO() As String
        Get
            REGNUEVO = lcl_REGNUEVO
        End Get
        Set(ByVal Value As String)
            lcl_REGNUEVO = Value
        End Set
    End Property
    Private lcl_CTAMULTI As Boolean
    Property CTAMULTI() As Boolean
        Get
            CTAMULTI = lcl_CTAMULTI
        End Get
        Set(ByVal Value As Boolean)
            lcl_CTAMULTI = Value
        End Set
    End Property
    Private lcl_CRIPRIPPP As String
    Property CRIPRIPPP() As String
        Get
            CRIPRIPPP = lcl_CRIPRIPPP
        End Get
        Set(ByVal Value As String)
            lcl_CRIPRIPPP = Value
        End Set
    End Property
    Private lcl_VISAPRESU As String
    Property VISAPRESU() As String
        Get
            VISAPRESU = lcl_VISAPRESU
        End Get
        Set(ByVal Value As String)
            lcl_VISAPRESU = Value
        End Set
    End Property
    Private lcl_CODPENTA As String
    Property CODPENTA() As String
        Get
            CODPENTA = lcl_CODPENTA
        End Get
        Set(ByVal Value As String)
            lcl_CODPENTA = Value
        End Set
    End Property
    Private lcl_EXENTAIVA As Boolean
    Property EXENTAIVA() As Boolean
        Get
            EXENTAIVA = lcl_EXENTAIVA
        End Get
        Set(ByVal Value As Boolean)
            lcl_EXENTAIVA = Value
        End Set
    End Property
    Private lcl_CONDESPRO As String
    Property CONDESPRO() As String
        Get
            CONDESPRO = lcl_CONDESPRO
        End Get
        Set(ByVal Value As String)
            lcl_CONDESPRO = Value
        End Set
    End Property
    Private lcl_BUSCANBOD As String
    Property BUSCANBOD() As String
        Get
            BUSCANBOD = lcl_BUSCANBOD
        End Get
        Set(ByVal Value As String)
            lcl_BUSCANBOD = Value
        End Set
    End Property
    Private lcl_CONVIGCRED As String
    Property CONVIGCRED() As String
        Get
            CONVIGCRED = lcl_CONVIGCRED
        End Get
        Set(ByVal Value As String)
            lcl_CONVIGCRED = Value
        End Set
    End Property
    Private lcl_ENTICONPRO As String
    Property ENTICONPRO() As String
        Get
            ENTICONPRO = lcl_ENTICONPRO
        End Get
        Set(ByVal Value As String)
            lcl_ENTICONPRO = Value
        End Set
    End Property
    Private lcl_TRANAFEPPP As Boolean
    Property TRANAFEPPP() As Boolean
        Get
            TRANAFEPPP = lcl_TRANAFEPPP
        End Get
        Set(ByVal Value As Boolean)
            lcl_TRANAFEPPP = Value
        End Set
    End Property
    Private lcl_REGACTIV As Boolean
    Property REGACTIV() As Boolean
        Get
            REGACTIV = lcl_REGACTIV
        End Get
        Set(ByVal Value As Boolean)
            lcl_REGACTIV = Value
        End Set
    End Property
    Private lcl_FECHINIPPP As Date
    Property FECHINIPPP() As Date
        Get
            FECHINIPPP = lcl_FECHINIPPP
        End Get
        Set(ByVal Value As Date)
            lcl_FECHINIPPP = Value
        End Set
    End Property
    Private lcl_HORAHHMM As Boolean
    Property HORAHHMM() As Boolean
        Get
            HORAHHMM = lcl_HORAHHMM
        End Get
        Set(ByVal Value As Boolean)
            lcl_HORAHHMM = Value
        End Set
    End Property
    Private lcl_NVVAFECRE As Boolean
    Property NVVAFECRE() As Boolean
        Get
            NVVAFECRE = lcl_NVVAFECRE
        End Get
        Set(ByVal Value As Boolean)
            lcl_NVVAFECRE = Value
        End Set
    End Property
    Private lcl_GENLIDISRE As Boolean
    Property GENLIDISRE() As Boolean
        Get
            GENLIDISRE = lcl_GENLIDISRE
        End Get
        Set(ByVal Value As Boolean)
            lcl_GENLIDISRE = Value
        End Set
    End Property
    Private lcl_SEPDESCREC As Boolean
    Property SEPDESCREC() As Boolean
        Get
            SEPDESCREC = lcl_SEPDESCREC
        End Get
        Set(ByVal Value As Boolean)
            lcl_SEPDESCREC = Value
        End Set
    End Property
    Private lcl_DEUTASADIA As String
    Property DEUTASADIA() As String
        Get
            DEUTASADIA = lcl_DEUTASADIA
        End Get
        Set(ByVal Value As String)
            lcl_DEUTASADIA = Value
        End Set
    End Property
    Private lcl_RAZONAMP As String
    Property RAZONAMP() As String
        Get
            RAZONAMP = lcl_RAZONAMP
        End Get
        Set(ByVal Value As String)
            lcl_RAZONAMP = Value
        End Set
    End Property
    Private lcl_CAUCIEOTOB As Boolean
    Property CAUCIEOTOB() As Boolean
        Get
            CAUCIEOTOB = lcl_CAUCIEOTOB
        End Get
        Set(ByVal Value As Boolean)
            lcl_CAUCIEOTOB = Value
        End Set
    End Property
    Private lcl_SITIOWEB As String
    Property SITIOWEB() As String
        Get
            SITIOWEB = lcl_SITIOWEB
        End Get
        Set(ByVal Value As String)
            lcl_SITIOWEB = Value
        End Set
    End Property
    Private lcl_DIREFTP As String
    Property DIREFTP() As String
        Get
            DIREFTP = lcl_DIREFTP
        End Get
        Set(ByVal Value As String)
            lcl_DIREFTP = Value
        End Set
    End Property
    Private lcl_USUAFTP As String
    Property USUAFTP() As String
        Get
            USUAFTP = lcl_USUAFTP
        End Get
        Set(ByVal Value As String)
            lcl_USUAFTP = Value
        End Set
    End Property
    Private lcl_CLAVFTP As String
    Property CLAVFTP() As String
        Get
            CLAVFTP = lcl_CLAVFTP
        End Get
        Set(ByVal Value As String)
            lcl_CLAVFTP = Value
        End Set
    End Property
    Private lcl_PUERTOFTP As String
    Property PUERTOFTP() As String
        Get
            PUERTOFTP = lcl_PUERTOFTP
        End Get
        Set(ByVal Value As String)
            lcl_PUERTOFTP = Value
        End Set
    End Property
    Private lcl_CARPETAFTP As String
    Property CARPETAFTP() As String
        Get
            CARPETAFTP = lcl_CARPETAFTP
        End Get
        Set(ByVal Value As String)
            lcl_CARPETAFTP = Value
        End Set
    End Property
    Private lcl_GIROAMP As String
    Property GIROAMP() As String
        Get
            GIROAMP = lcl_GIROAMP
        End Get
        Set(ByVal Value As String)
            lcl_GIROAMP = Value
        End Set
    End Property
    Private lcl_SUCUAMP As String
    Property SUCUAMP() As String
        Get
            SUCUAMP = lcl_SUCUAMP
        End Get
        Set(ByVal Value As String)
            lcl_SUCUAMP = Value
        End Set
    End Property
    Private lcl_VISARESER As String
    Property VISARESER() As String
        Get
            VISARESER = lcl_VISARESER
        End Get
        Set(ByVal Value As String)
            lcl_VISARESER = Value
        End Set
    End Property
    Private lcl_ODDREQVB As Boolean
    Property ODDREQVB() As Boolean
        Get
            ODDREQVB = lcl_ODDREQVB
        End Get
        Set(ByVal Value As Boolean)
            lcl_ODDREQVB = Value
        End Set
    End Property
    Private lcl_PPPENDOLAR As String
    Property PPPENDOLAR() As String
        Get
            PPPENDOLAR = lcl_PPPENDOLAR
        End Get
        Set(ByVal Value As String)
            lcl_PPPENDOLAR = Value
        End Set
    End Property
    Private lcl_BOLCONILA As Boolean
    Property BOLCONILA() As Boolean
        Get
            BOLCONILA = lcl_BOLCONILA
        End Get
        Set(ByVal Value As Boolean)
            lcl_BOLCONILA = Value
        End Set
    End Property
    Private lcl_CONTRALOR As Integer
    Property CONTRALOR() As Integer
        Get
            CONTRALOR = lcl_CONTRALOR
        End Get
        Set(ByVal Value As Integer)
            lcl_CONTRALOR = Value
        End Set
    End Property
    Private lcl_ARRSUJALIQ As String
    Property ARRSUJALIQ() As String
        Get
            ARRSUJALIQ = lcl_ARRSUJALIQ
        End Get
        Set(ByVal Value As String)
            lcl_ARRSUJALIQ = Value
        End Set
    End Property
    Private lcl_RETAUTSII As Boolean
    Property RETAUTSII() As Boolean
        Get
            RETAUTSII = lcl_RETAUTSII
        End Get
        Set(ByVal Value As Boolean)
            lcl_RETAUTSII = Value
        End Set
    End Property
    Private lcl_PAGAFEVEN As Boolean
    Property PAGAFEVEN() As Boolean
        Get
            PAGAFEVEN = lcl_PAGAFEVEN
        End Get
        Set(ByVal Value As Boolean)
            lcl_PAGAFEVEN = Value
        End Set
    End Property
    Private lcl_CPAGENLIN As Boolean
    Property CPAGENLIN() As Boolean
        Get
            CPAGENLIN = lcl_CPAGENLIN
        End Get
        Set(ByVal Value As Boolean)
            lcl_CPAGENLIN = Value
        End Set
    End Property
    Private lcl_FECHINIFRS As Date
    Property FECHINIFRS() As Date
        Get
            FECHINIFRS = lcl_FECHINIFRS
        End Get
        Set(ByVal Value As Date)
            lcl_FECHINIFRS = Value
        End Set
    End Property
    Private lcl_CONTABIFRS As Integer
    Property CONTABIFRS() As Integer
        Get
            CONTABIFRS = lcl_CONTABIFRS
        End Get
        Set(ByVal Value As Integer)
            lcl_CONTABIFRS = Value
        End Set
    End Property
    Private lcl_PPPNORMAL As Boolean
    Property PPPNORMAL() As Boolean
        Get
            PPPNORMAL = lcl_PPPNORMAL
        End Get
        Set(ByVal Value As Boolean)
            lcl_PPPNORMAL = Value
        End Set
    End Property
    Private lcl_USARAZAMP As Boolean
    Property USARAZAMP() As Boolean
        Get
            USARAZAMP = lcl_USARAZAMP
        End Get
        Set(ByVal Value As Boolean)
            lcl_USARAZAMP = Value
        End Set
    End Property
    Private lcl_CADENAMOV As String
    Property CADENAMOV() As String
        Get
            CADENAMOV = lcl_CADENAMOV
        End Get
        Set(ByVal Value As String)
            lcl_CADENAMOV = Value
        End Set
    End Property
    Private lcl_NRORESOLB As String
    Property NRORESOLB() As String
        Get
            NRORESOLB = lcl_NRORESOLB
        End Get
        Set(ByVal Value As String)
            lcl_NRORESOLB = Value
        End Set
    End Property
    Private lcl_FECHRESOLB As Date
    Property FECHRESOLB() As Date
        Get
            FECHRESOLB = lcl_FECHRESOLB
        End Get
        Set(ByVal Value As Date)
            lcl_FECHRESOLB = Value
        End Set
    End Property
    Private lcl_OCCREQVB As Boolean
    Property OCCREQVB() As Boolean
        Get
            OCCREQVB = lcl_OCCREQVB
        End Get
        Set(ByVal Value As Boolean)
            lcl_OCCREQVB = Value
        End Set
    End Property
    Private lcl_COMUNA As String
    Property COMUNA() As String
        Get
            COMUNA = lcl_COMUNA
        End Get
        Set(ByVal Value As String)
            lcl_COMUNA = Value
        End Set
    End Property
    Private lcl_FOLIOELEC As Boolean
    Property FOLIOELEC() As Boolean
        Get
            FOLIOELEC = lcl_FOLIOELEC
        End Get
        Set(ByVal Value As Boolean)
            lcl_FOLIOELEC = Value
        End Set
    End Property
    Private lcl_VERSIONACT As String
    Property VERSIONACT() As String
        Get
            VERSIONACT = lcl_VERSIONACT
        End Get
        Set(ByVal Value As String)
            lcl_VERSIONACT = Value
        End Set
    End Property
    Private lcl_DONACIONES As Boolean
    Property DONACIONES() As Boolean
        Get
            DONACIONES = lcl_DONACIONES
        End Get
        Set(ByVal Value As Boolean)
            lcl_DONACIONES = Value
        End Set
    End Property
    Private lcl_TRANSBANK As Boolean
    Property TRANSBANK() As Boolean
        Get
            TRANSBANK = lcl_TRANSBANK
        End Get
        Set(ByVal Value As Boolean)
            lcl_TRANSBANK = Value
        End Set
    End Property
    Private lcl_CONORSAN As Boolean
    Property CONORSAN() As Boolean
        Get
            CONORSAN = lcl_CONORSAN
        End Get
        Set(ByVal Value As Boolean)
            lcl_CONORSAN = Value
        End Set
    End Property
    Private lcl_CODORSAN As String
    Property CODORSAN() As String
        Get
            CODORSAN = lcl_CODORSAN
        End Get
        Set(ByVal Value As String)
            lcl_CODORSAN = Value
        End Set
    End Property
    Private lcl_SERORSAN As String
    Property SERORSAN() As String
        Get
            SERORSAN = lcl_SERORSAN
        End Get
        Set(ByVal Value As String)
            lcl_SERORSAN = Value
        End Set
    End Property
    ''' <summary>
    ''' The only Decimal field. LimpiaDatos sets it with Nothing, which gives 0, and it is passed to
    ''' CorrigeDecimal like the Double fields.
    ''' </summary>
    Private lcl_VARIPPP As Decimal
    Property VARIPPP() As Decimal
        Get
            VARIPPP = lcl_VARIPPP
        End Get
        Set(ByVal Value As Decimal)
            lcl_VARIPPP = Value
        End Set
    End Property
    Private lcl_URBANIZ As String
    Property URBANIZ() As String
        Get
            URBANIZ = lcl_URBANIZ
        End Get
        Set(ByVal Value As String)
            lcl_URBANIZ = Value
        End Set
    End Property
    Private lcl_PROVINCIA As String
    Property PROVINCIA() As String
        Get
            PROVINCIA = lcl_PROVINCIA
        End Get
        Set(ByVal Value As String)
            lcl_PROVINCIA = Value
        End Set
    End Property
    Private lcl_DEPARTAME As String
    Property DEPARTAME() As String
        Get
            DEPARTAME = lcl_DEPARTAME
        End Get
        Set(ByVal Value As String)
            lcl_DEPARTAME = Value
        End Set
    End Property
    Private lcl_DISTRITO As String
    Property DISTRITO() As String
        Get
            DISTRITO = lcl_DISTRITO
        End Get
        Set(ByVal Value As String)
            lcl_DISTRITO = Value
        End Set
    End Property
    Private lcl_CODUBIGEO As String
    Property CODUBIGEO() As String
        Get
            CODUBIGEO = lcl_CODUBIGEO
        End Get
        Set(ByVal Value As String)
            lcl_CODUBIGEO = Value
        End Set
    End Property
    Private lcl_TIPORUC As String
    Property TIPORUC() As String
        Get
            TIPORUC = lcl_TIPORUC
        End Get
        Set(ByVal Value As String)
            lcl_TIPORUC = Value
        End Set
    End Property

#End Region

#Region "Functions de Acceso a Datos"
    ''' <summary>
    ''' Row count taken when RecargaDatosTabla fills Datos or when CuentaRegistros runs, and used as
    ''' the bound for the Indice setter. Agregar on a non-empty cache and Eliminar change Datos
    ''' without refreshing it.
    ''' </summary>
    Dim lcl_CantidadRegistros As Integer
    ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property
    ''' <summary>
    ''' Searches the cached Datos, not the database, for rows whose EMPRESA equals the value, and
    ''' returns how many matched. On a match the first one is loaded into the fields; otherwise the
    ''' fields are left untouched. Two rows with EMPRESA 01 at positions 4 and 7 give 2 and load
    ''' position 4.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        ' Single quotes are doubled because the filter is a DataTable expression string literal; a
        ' value a'b becomes 'a''b'.
        Dim sFilas() As DataRow = Datos.Select("EMPRESA = '" & Replace(sValorClave, "'", "''") & "'")

        Buscar = sFilas.Count()
        ' CargaDatos gets the row's position, but lcl_Indice is not set, so a following MoveNext
        ' continues from the old cursor, not from the found row.
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sFilas(0)))
    End Function
    ''' <summary>
    ''' Same as the one-argument form but on any column. sCampo is wrapped in square brackets so
    ''' names that clash with expression keywords still parse, and the value is compared as text.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim sFilas() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")

        Buscar = sFilas.Count()
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sFilas(0)))
    End Function
    ''' <summary>
    ''' Integer form: the number is appended without quotes, giving a filter such as [LLAVE1] = 5
    ''' that compares numerically.
    ''' </summary>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim sFilas() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Buscar = sFilas.Count()
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sFilas(0)))
    End Function
    ''' <summary>
    ''' Long form, built the same way as the Integer one.
    ''' </summary>
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim sFilas() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)

        Buscar = sFilas.Count()
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sFilas(0)))
    End Function
    ''' <summary>
    ''' Double form: the number is turned into text with the current culture and then passed through
    ''' CorrigeDecimal. So 2.5 yields [NUMBASE] = 2.5 even where the culture writes 2,5.
    ''' </summary>
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim sFilas() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))

        Buscar = sFilas.Count()
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sFilas(0)))
    End Function
    ''' <summary>
    ''' Returns one more than the first column of the last cached row, or 0 for an empty table. With
    ''' 41 in that cell the result is 42. The addition is late-bound, so the cell must hold
    ''' something convertible to a number.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        NuevoIndice = 0
        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
        Else
            NuevoIndice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If
    End Function
    ''' <summary>
    ''' Starts from sConexion; the constructor keeps this value unless it is empty.
    ''' </summary>
    Dim lcl_ConnectionString As String = sConexion
    Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            ' The new string is parsed with the OLE DB builder only to copy its Provider and Data
            ' Source keys into ProveedorDeDatos and DireccionDatos; an absent key gives an empty
            ' string. For Data Source=SRV;Initial Catalog=DB the fields become SRV and empty.
            lcl_ConnectionString = value
            Dim aux As OleDbConnectionStringBuilder
            aux = New OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = aux.Provider
            lcl_DireccionDatos = aux.DataSource
            ' oCon receives the whole string unchanged. SqlConnection accepts a new connection
            ' string only while closed, and the methods here close oCon after each statement.
            oCon.ConnectionString = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the table name, but the SQL in this class spells CONFIGP out itself, so changing this
    ''' value does not redirect any statement.
    ''' </summary>
    Dim lcl_Tabla As String = "CONFIGP"
    ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property
    ''' <summary>
    ''' Both start empty and are filled by the ConnectionString setter; the constructor reads them
    ''' while they are still empty.
    ''' </summary>
    Dim lcl_DireccionDatos As String = ""
    Dim lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Setting this rebuilds the connection string from Data Source alone; the provider is kept
    ''' only in ProveedorDeDatos, as SqlConnection takes no Provider key. Any other keywords set
    ''' earlier through ConnectionString, such as a database name or credentials, are dropped. For
    ''' example, after "Data Source=X;Initial Catalog=Y", the result keeps only Data Source=X.
    ''' </summary>
    Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal Value As String)
            lcl_ProveedorDeDatos = Value
            Dim Auxi As OleDbConnectionStringBuilder
            Dim Aux As New OleDbConnectionStringBuilder
            Aux.DataSource = lcl_DireccionDatos
            Auxi = Aux
            lcl_ConnectionString = Auxi.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the connection string from Data Source in the same way as ProveedorDeDatos, and
    ''' drops every other keyword in the same way.
    ''' </summary>
    Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal Value As String)
            lcl_DireccionDatos = Value
            Dim Auxi As OleDbConnectionStringBuilder
            Dim Aux As New OleDbConnectionStringBuilder
            Aux.DataSource = lcl_DireccionDatos
            Auxi = Aux
            lcl_ConnectionString = Auxi.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Dim lcl_ParametrosConexion As String
    ''' <summary>
    ''' Extra text appended once to the connection string by the next EjecutaQry or
    ''' RecargaDatosTabla, then cleared. Nothing is inserted between the two parts, so the caller
    ''' supplies the separator. A base of Data Source=SRV; plus Initial Catalog=DB gives Data
    ''' Source=SRV;Initial Catalog=DB.
    ''' </summary>
    Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(ByVal Value As String)
            lcl_ParametrosConexion = Value
        End Set
    End Property

    ''' <summary>
    ''' -1 means no current row. RecargaDatosTabla sets 0 or -1, and the Move methods and the Indice
    ''' setter change it, while Buscar does not.
    ''' </summary>
    Dim lcl_Indice As Integer = -1

    ''' <summary>
    ''' Items are added to the select command on every EjecutaQry and must be SqlParameter objects,
    ''' since the loop variable is typed that way. The collection itself is never emptied here, so
    ''' the same parameters are sent again on later calls until the caller replaces or clears it.
    ''' </summary>
    Dim lcl_Parametros As New Collection
    Property Parametros As Collection
        Get
            Parametros = lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
    ''' <summary>
    ''' Key column name. The search, update and delete code writes EMPRESA literally rather than
    ''' reading this field.
    ''' </summary>
    Dim lcl_CampoClave As String = "EMPRESA"

    ''' <summary>
    ''' Public cache that every method here reads or updates. Rows changed in it directly are not
    ''' written to the database by any method of this class, since Agregar and Guardar build their
    ''' SQL from the fields.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Single connection used by every statement here. Each method closes it after its own
    ''' statement rather than keeping it open between calls.
    ''' </summary>
    Public oCon As New SqlConnection

    ''' <summary>
    ''' Inserts the current field values as a new CONFIGP row and returns the count the server
    ''' reports, or 0 on failure. On success the cache is brought in line in one of two ways: the
    ''' whole table is reloaded when it was empty, or a row built from the same fields is appended.
    ''' </summary>
    Public Function Agregar() As Integer

        ' Open is outside the Try, so a connection failure goes straight to the caller instead of
        ' returning 0.
        oCon.Open()
        ' The adapter is created with an empty select text only to carry the insert command. The
        ' statement runs through ExecuteNonQuery, not through the adapter's Update.
        Dim TmpDataAdapter As New SqlDataAdapter("", oCon)

        ' Every column is listed and values are spliced in as text. Strings go through SqlTexto
        ' inside quotes, Integers through ToString, and Doubles and the Decimal through
        ' CorrigeDecimal. Booleans go in as ToString text and dates as {d 'yyyy-MM-dd'}. A new
        ' column must take the same position in both the column list and the VALUES list.
        TmpDataAdapter.InsertCommand = New SqlCommand("INSERT INTO CONFIGP (EMPRESA,SERIE,RAZON,RUT,NCORTO,DIRECCION,CIUDAD,PAIS,TELEFONOS,GIRO,LLAVE1,LLAVE2,LLAVE3,SUPERVISOR,IVAPAIS,MRESTO,REGISTRO,METODOPPP,DOCINTPPP,NUMBASE,NUMVERSION,CADENA,TIPOMG,LLAVE4,LLAVE5,LLAVE6,LLAVE7,SUCESTRICT,CRITTASA,COMOVPROD,KOEN,ACTECO,NRORESOL,FECHRESOL,GDVAFECRE,CDOCENLIN,VERSION,EXCLUGRI,FIRMAELEC,GRPAFEPPP,REGNUEVO,CTAMULTI,CRIPRIPPP,VISAPRESU,CODPENTA,EXENTAIVA,CONDESPRO,BUSCANBOD,CONVIGCRED,ENTICONPRO,TRANAFEPPP,REGACTIV,FECHINIPPP,HORAHHMM,NVVAFECRE,GENLIDISRE,SEPDESCREC,DEUTASADIA,RAZONAMP,CAUCIEOTOB,SITIOWEB,DIREFTP,USUAFTP,CLAVFTP,PUERTOFTP,CARPETAFTP,GIROAMP,SUCUAMP,VISARESER,ODDREQVB,PPPENDOLAR,BOLCONILA,CONTRALOR,ARRSUJALIQ,RETAUTSII,PAGAFEVEN,CPAGENLIN,FECHINIFRS,CONTABIFRS,PPPNORMAL,USARAZAMP,CADENAMOV,NRORESOLB,FECHRESOLB,OCCREQVB,COMUNA,FOLIOELEC,VERSIONACT,DONACIONES,TRANSBANK,CONORSAN,CODORSAN,SERORSAN,VARIPPP,URBANIZ,PROVINCIA,DEPARTAME,DISTRITO,CODUBIGEO,TIPORUC)" & _
                  "VALUES('" & SqlTexto(lcl_EMPRESA) & "','" & SqlTexto(lcl_SERIE) & "','" & SqlTexto(lcl_RAZON) & "','" & SqlTexto(lcl_RUT) & "','" & SqlTexto(lcl_NCORTO) & "','" & SqlTexto(lcl_DIRECCION) & "','" & SqlTexto(lcl_CIUDAD) & "','" & SqlTexto(lcl_PAIS) & "','" & SqlTexto(lcl_TELEFONOS) & "','" & SqlTexto(lcl_GIRO) & "'," & lcl_LLAVE1.ToString & "," & lcl_LLAVE2.ToString & "," & lcl_LLAVE3.ToString & ",'" & SqlTexto(lcl_SUPERVISOR) & "'," & lcl_IVAPAIS.ToString & ",'" & SqlTexto(lcl_MRESTO) & "','" & SqlTexto(lcl_REGISTRO) & "','" & SqlTexto(lcl_METODOPPP) & "'," & lcl_DOCINTPPP.ToString & "," & CorrigeDecimal(lcl_NUMBASE) & "," & CorrigeDecimal(lcl_NUMVERSION) & ",'" & SqlTexto(lcl_CADENA) & "'," & CorrigeDecimal(lcl_TIPOMG) & "," & lcl_LLAVE4.ToString & "," & lcl_LLAVE5.ToString & "," & lcl_LLAVE6.ToString & "," & lcl_LLAVE7.ToString & "," & lcl_SUCESTRICT.ToString & ",'" & SqlTexto(lcl_CRITTASA) & "','" & SqlTexto(lcl_COMOVPROD) & "','" & SqlTexto(lcl_KOEN) & "','" & SqlTexto(lcl_ACTECO) & "','" & SqlTexto(lcl_NRORESOL) & "',{d '" & Format(lcl_FECHRESOL, "yyyy-MM-dd") & "'}," & lcl_GDVAFECRE.ToString & "," & lcl_CDOCENLIN.ToString & "," & lcl_VERSION.ToString & "," & lcl_EXCLUGRI.ToString & ",'" & SqlTexto(lcl_FIRMAELEC) & "'," & lcl_GRPAFEPPP.ToString & ",'" & SqlTexto(lcl_REGNUEVO) & "'," & lcl_CTAMULTI.ToString & ",'" & SqlTexto(lcl_CRIPRIPPP) & "','" & SqlTexto(lcl_VISAPRESU) & "','" & SqlTexto(lcl_CODPENTA) & "'," & lcl_EXENTAIVA.ToString & ",'" & SqlTexto(lcl_CONDESPRO) & "','" & SqlTexto(lcl_BUSCANBOD) & "','" & SqlTexto(lcl_CONVIGCRED) & "','" & SqlTexto(lcl_ENTICONPRO) & "'," & lcl_TRANAFEPPP.ToString & "," & lcl_REGACTIV.ToString & ",{d '" & Format(lcl_FECHINIPPP, "yyyy-MM-dd") & "'}," & lcl_HORAHHMM.ToString & "," & lcl_NVVAFECRE.ToString & "," & lcl_GENLIDISRE.ToString & "," & lcl_SEPDESCREC.ToString & ",'" & SqlTexto(lcl_DEUTASADIA) & "','" & SqlTexto(lcl_RAZONAMP) & "'," & lcl_CAUCIEOTOB.ToString & ",'" & SqlTexto(lcl_SITIOWEB) & "','" & SqlTexto(lcl_DIREFTP) & "','" & SqlTexto(lcl_USUAFTP) & "','" & SqlTexto(lcl_CLAVFTP) & "','" & SqlTexto(lcl_PUERTOFTP) & "','" & SqlTexto(lcl_CARPETAFTP) & "','" & SqlTexto(lcl_GIROAMP) & "','" & SqlTexto(lcl_SUCUAMP) & "','" & SqlTexto(lcl_VISARESER) & "'," & lcl_ODDREQVB.ToString & ",'" & SqlTexto(lcl_PPPENDOLAR) & "'," & lcl_BOLCONILA.ToString & "," & lcl_CONTRALOR.ToString & ",'" & SqlTexto(lcl_ARRSUJALIQ) & "'," & lcl_RETAUTSII.ToString & "," & lcl_PAGAFEVEN.ToString & "," & lcl_CPAGENLIN.ToString & ",{d '" & Format(lcl_FECHINIFRS, "yyyy-MM-dd") & "'}," & lcl_CONTABIFRS.ToString & "," & lcl_PPPNORMAL.ToString & "," & lcl_USARAZAMP.ToString & ",'" & SqlTexto(lcl_CADENAMOV) & "','" & SqlTexto(lcl_NRORESOLB) & "',{d '" & Format(lcl_FECHRESOLB, "yyyy-MM-dd") & "'}," & lcl_OCCREQVB.ToString & ",'" & SqlTexto(lcl_COMUNA) & "'," & lcl_FOLIOELEC.ToString & ",'" & SqlTexto(lcl_VERSIONACT) & "'," & lcl_DONACIONES.ToString & "," & lcl_TRANSBANK.ToString & "," & lcl_CONORSAN.ToString & ",'" & SqlTexto(lcl_CODORSAN) & "','" & SqlTexto(lcl_SERORSAN) & "'," & CorrigeDecimal(lcl_VARIPPP) & ",'" & SqlTexto(lcl_URBANIZ) & "','" & SqlTexto(lcl_PROVINCIA) & "','" & SqlTexto(lcl_DEPARTAME) & "','" & SqlTexto(lcl_DISTRITO) & "','" & SqlTexto(lcl_CODUBIGEO) & "','" & SqlTexto(lcl_TIPORUC) & "')", oCon)

        Try
            ' ExecuteNonQuery gives the affected row count, 1 for a single insert. Any exception
            ' is shown in a message box and turned into 0 rather than thrown.
            Agregar = TmpDataAdapter.InsertCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Agregar = 0
        End Try
        TmpDataAdapter.Dispose()
        oCon.Close()
        ' When the insert failed, nothing in Datos or the fields changes.
        If Agregar = 0 Then Exit Function
        ' With an empty cache the table is reloaded from the server and its first row loaded. This
        ' also sets CantidadRegistros and puts lcl_Indice at 0, but leaves lcl_Nuevo unchanged.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        Else
            ' Otherwise a new DataRow is filled from the fields and appended at the end.
            ' lcl_Indice is not moved to it and CantidadRegistros is not refreshed, so Count ends
            ' one above CantidadRegistros if they were equal before.
            Dim MiDatarowTemp As DataRow = Datos.NewRow
            MiDatarowTemp.BeginEdit()

            MiDatarowTemp("EMPRESA") = lcl_EMPRESA
            MiDatarowTemp("SERIE") = lcl_SERIE
            MiDatarowTemp("RAZON") = lcl_RAZON
            MiDatarowTemp("RUT") = lcl_RUT
            MiDatarowTemp("NCORTO") = lcl_NCORTO
            MiDatarowTemp("DIRECCION") = lcl_DIRECCION
            MiDatarowTemp("CIUDAD") = lcl_CIUDAD
            MiDatarowTemp("PAIS") = lcl_PAIS
            MiDatarowTemp("TELEFONOS") = lcl_TELEFONOS
            MiDatarowTemp("GIRO") = lcl_GIRO
            MiDatarowTemp("LLAVE1") = lcl_LLAVE1
            MiDatarowTemp("LLAVE2") = lcl_LLAVE2
            MiDatarowTemp("LLAVE3") = lcl_LLAVE3
            MiDatarowTemp("SUPERVISOR") = lcl_SUPERVISOR
            MiDatarowTemp("IVAPAIS") = lcl_IVAPAIS
            MiDatarowTemp("MRESTO") = lcl_MRESTO
            MiDatarowTemp("REGISTRO") = lcl_REGISTRO
            MiDatarowTemp("METODOPPP") = lcl_METODOPPP
            MiDatarowTemp("DOCINTPPP") = lcl_DOCINTPPP
            MiDatarowTemp("NUMBASE") = lcl_NUMBASE
            MiDatarowTemp("NUMVERSION") = lcl_NUMVERSION
            MiDatarowTemp("CADENA") = lcl_CADENA
            MiDatarowTemp("TIPOMG") = lcl_TIPOMG
            MiDatarowTemp("LLAVE4") = lcl_LLAVE4
            MiDatarowTemp("LLAVE5") = lcl_LLAVE5
            MiDatarowTemp("LLAVE6") = lcl_LLAVE6
            MiDatarowTemp("LLAVE7") = lcl_LLAVE7
            MiDatarowTemp("SUCESTRICT") = lcl_SUCESTRICT
            MiDatarowTemp("CRITTASA") = lcl_CRITTASA
            MiDatarowTemp("COMOVPROD") = lcl_COMOVPROD
            MiDatarowTemp("KOEN") = lcl_KOEN
            MiDatarowTemp("ACTECO") = lcl_ACTECO
            MiDatarowTemp("NRORESOL") = lcl_NRORESOL
            MiDatarowTemp("FECHRESOL") = lcl_FECHRESOL
            MiDatarowTemp("GDVAFECRE") = lcl_GDVAFECRE
            MiDatarowTemp("CDOCENLIN") = lcl_CDOCENLIN
            MiDatarowTemp("VERSION") = lcl_VERSION
            MiDatarowTemp("EXCLUGRI") = lcl_EXCLUGRI
            MiDatarowTemp("FIRMAELEC") = lcl_FIRMAELEC
            MiDatarowTemp("GRPAFEPPP") = lcl_GRPAFEPPP
            MiDatarowTemp("REGNUEVO") = lcl_REGNUEVO
            MiDatarowTemp("CTAMULTI") = lcl_CTAMULTI
            MiDatarowTemp("CRIPRIPPP") = lcl_CRIPRIPPP
            MiDatarowTemp("VISAPRESU") = lcl_VISAPRESU
            MiDatarowTemp("CODPENTA") = lcl_CODPENTA
            MiDatarowTemp("EXENTAIVA") = lcl_EXENTAIVA
            MiDatarowTemp("CONDESPRO") = lcl_CONDESPRO
            MiDatarowTemp("BUSCANBOD") = lcl_BUSCANBOD
            MiDatarowTemp("CONVIGCRED") = lcl_CONVIGCRED
            MiDatarowTemp("ENTICONPRO") = lcl_ENTICONPRO
            MiDatarowTemp("TRANAFEPPP") = lcl_TRANAFEPPP
            MiDatarowTemp("REGACTIV") = lcl_REGACTIV
            MiDatarowTemp("FECHINIPPP") = lcl_FECHINIPPP
            MiDatarowTemp("HORAHHMM") = lcl_HORAHHMM
            MiDatarowTemp("NVVAFECRE") = lcl_NVVAFECRE
            MiDatarowTemp("GENLIDISRE") = lcl_GENLIDISRE
            MiDatarowTemp("SEPDESCREC") = lcl_SEPDESCREC
            MiDatarowTemp("DEUTASADIA") = lcl_DEUTASADIA
            MiDatarowTemp("RAZONAMP") = lcl_RAZONAMP
            MiDatarowTemp("CAUCIEOTOB") = lcl_CAUCIEOTOB
            MiDatarowTemp("SITIOWEB") = lcl_SITIOWEB
            MiDatarowTemp("DIREFTP") = lcl_DIREFTP
            MiDatarowTemp("USUAFTP") = lcl_USUAFTP
            MiDatarowTemp("CLAVFTP") = lcl_CLAVFTP
            MiDatarowTemp("PUERTOFTP") = lcl_PUERTOFTP
            MiDatarowTemp("CARPETAFTP") = lcl_CARPETAFTP
            MiDatarowTemp("GIROAMP") = lcl_GIROAMP
            MiDatarowTemp("SUCUAMP") = lcl_SUCUAMP
            MiDatarowTemp("VISARESER") = lcl_VISARESER
            MiDatarowTemp("ODDREQVB") = lcl_ODDREQVB
            MiDatarowTemp("PPPENDOLAR") = lcl_PPPENDOLAR
            MiDatarowTemp("BOLCONILA") = lcl_BOLCONILA
            MiDatarowTemp("CONTRALOR") = lcl_CONTRALOR
            MiDatarowTemp("ARRSUJALIQ") = lcl_ARRSUJALIQ
            MiDatarowTemp("RETAUTSII") = lcl_RETAUTSII
            MiDatarowTemp("PAGAFEVEN") = lcl_PAGAFEVEN
            MiDatarowTemp("CPAGENLIN") = lcl_CPAGENLIN
            MiDatarowTemp("FECHINIFRS") = lcl_FECHINIFRS
            MiDatarowTemp("CONTABIFRS") = lcl_CONTABIFRS
            MiDatarowTemp("PPPNORMAL") = lcl_PPPNORMAL
            MiDatarowTemp("USARAZAMP") = lcl_USARAZAMP
            MiDatarowTemp("CADENAMOV") = lcl_CADENAMOV
            MiDatarowTemp("NRORESOLB") = lcl_NRORESOLB
            MiDatarowTemp("FECHRESOLB") = lcl_FECHRESOLB
            MiDatarowTemp("OCCREQVB") = lcl_OCCREQVB
            MiDatarowTemp("COMUNA") = lcl_COMUNA
            MiDatarowTemp("FOLIOELEC") = lcl_FOLIOELEC
            MiDatarowTemp("VERSIONACT") = lcl_VERSIONACT
            MiDatarowTemp("DONACIONES") = lcl_DONACIONES
            MiDatarowTemp("TRANSBANK") = lcl_TRANSBANK
            MiDatarowTemp("CONORSAN") = lcl_CONORSAN
            MiDatarowTemp("CODORSAN") = lcl_CODORSAN
            MiDatarowTemp("SERORSAN") = lcl_SERORSAN
            MiDatarowTemp("VARIPPP") = lcl_VARIPPP
            MiDatarowTemp("URBANIZ") = lcl_URBANIZ
            MiDatarowTemp("PROVINCIA") = lcl_PROVINCIA
            MiDatarowTemp("DEPARTAME") = lcl_DEPARTAME
            MiDatarowTemp("DISTRITO") = lcl_DISTRITO
            MiDatarowTemp("CODUBIGEO") = lcl_CODUBIGEO
            MiDatarowTemp("TIPORUC") = lcl_TIPORUC
            MiDatarowTemp.EndEdit()
            ' The row is added without AcceptChanges, so it stays in the Added state, unlike rows
            ' refreshed by Guardar.
            Datos.Rows.Add(MiDatarowTemp)
            ' The record now exists in both the database and the cache, so the new-record flag is
            ' lowered.
            lcl_Nuevo = False
        End If
    End Function
    ''' <summary>
    ''' Writes every field to the CONFIGP rows whose EMPRESA equals the current EMPRESA. Returns the
    ''' number of rows the server changed, or 0 on failure or no match. When rows changed, the first
    ''' cached row with that EMPRESA is refreshed from the fields.
    ''' </summary>
    Public Function Guardar() As Integer

        ' As in Agregar, an Open failure is not caught here.
        oCon.Open()
        Dim TmpDataAdapter As New SqlDataAdapter("", oCon)

        ' The WHERE key is the current field value, not the value loaded from Datos. After loading
        ' EMPRESA A and setting EMPRESA to B, Guardar updates the rows with B; if none exist it
        ' returns 0 and row A is unchanged. If several rows share the key, all are updated on the
        ' server.
        TmpDataAdapter.UpdateCommand = New SqlCommand("UPDATE CONFIGP SET CONFIGP.EMPRESA = '" & SqlTexto(lcl_EMPRESA) & "', CONFIGP.SERIE = '" & SqlTexto(lcl_SERIE) & "', CONFIGP.RAZON = '" & SqlTexto(lcl_RAZON) & "', CONFIGP.RUT = '" & SqlTexto(lcl_RUT) & "', CONFIGP.NCORTO = '" & SqlTexto(lcl_NCORTO) & "', CONFIGP.DIRECCION = '" & SqlTexto(lcl_DIRECCION) & "', CONFIGP.CIUDAD = '" & SqlTexto(lcl_CIUDAD) & "', CONFIGP.PAIS = '" & SqlTexto(lcl_PAIS) & "', CONFIGP.TELEFONOS = '" & SqlTexto(lcl_TELEFONOS) & "', CONFIGP.GIRO = '" & SqlTexto(lcl_GIRO) & "', CONFIGP.LLAVE1 = " & lcl_LLAVE1.ToString & ", CONFIGP.LLAVE2 = " & lcl_LLAVE2.ToString & ", CONFIGP.LLAVE3 = " & lcl_LLAVE3.ToString & ", CONFIGP.SUPERVISOR = '" & SqlTexto(lcl_SUPERVISOR) & "', CONFIGP.IVAPAIS = " & lcl_IVAPAIS.ToString & ", CONFIGP.MRESTO = '" & SqlTexto(lcl_MRESTO) & "', CONFIGP.REGISTRO = '" & SqlTexto(lcl_REGISTRO) & "', CONFIGP.METODOPPP = '" & SqlTexto(lcl_METODOPPP) & "', CONFIGP.DOCINTPPP = " & lcl_DOCINTPPP.ToString & ", CONFIGP.NUMBASE = " & CorrigeDecimal(lcl_NUMBASE) & ", CONFIGP.NUMVERSION = " & CorrigeDecimal(lcl_NUMVERSION) & ", CONFIGP.CADENA = '" & SqlTexto(lcl_CADENA) & "', CONFIGP.TIPOMG = " & CorrigeDecimal(lcl_TIPOMG) & ", CONFIGP.LLAVE4 = " & lcl_LLAVE4.ToString & ", CONFIGP.LLAVE5 = " & lcl_LLAVE5.ToString & ", CONFIGP.LLAVE6 = " & lcl_LLAVE6.ToString & ", CONFIGP.LLAVE7 = " & lcl_LLAVE7.ToString & ", CONFIGP.SUCESTRICT = " & lcl_SUCESTRICT.ToString & ", CONFIGP.CRITTASA = '" & SqlTexto(lcl_CRITTASA) & "', CONFIGP.COMOVPROD = '" & SqlTexto(lcl_COMOVPROD) & "', CONFIGP.KOEN = '" & SqlTexto(lcl_KOEN) & "', CONFIGP.ACTECO = '" & SqlTexto(lcl_ACTECO) & "', CONFIGP.NRORESOL = '" & SqlTexto(lcl_NRORESOL) & "', CONFIGP.FECHRESOL = {d '" & Format(lcl_FECHRESOL, "yyyy-MM-dd") & "'}, CONFIGP.GDVAFECRE = " & lcl_GDVAFECRE.ToString & ", CONFIGP.CDOCENLIN = " & lcl_CDOCENLIN.ToString & ", CONFIGP.VERSION = " & lcl_VERSION.ToString & ", CONFIGP.EXCLUGRI = " & lcl_EXCLUGRI.ToString & ", CONFIGP.FIRMAELEC = '" & SqlTexto(lcl_FIRMAELEC) & "', CONFIGP.GRPAFEPPP = " & lcl_GRPAFEPPP.ToString & ", CONFIGP.REGNUEVO = '" & SqlTexto(lcl_REGNUEVO) & "', CONFIGP.CTAMULTI = " & lcl_CTAMULTI.ToString & ", CONFIGP.CRIPRIPPP = '" & SqlTexto(lcl_CRIPRIPPP) & "', CONFIGP.VISAPRESU = '" & SqlTexto(lcl_VISAPRESU) & "', CONFIGP.CODPENTA = '" & SqlTexto(lcl_CODPENTA) & "', CONFIGP.EXENTAIVA = " & lcl_EXENTAIVA.ToString & ", CONFIGP.CONDESPRO = '" & SqlTexto(lcl_CONDESPRO) & "', CONFIGP.BUSCANBOD = '" & SqlTexto(lcl_BUSCANBOD) & "', CONFIGP.CONVIGCRED = '" & SqlTexto(lcl_CONVIGCRED) & "', CONFIGP.ENTICONPRO = '" & SqlTexto(lcl_ENTICONPRO) & "', CONFIGP.TRANAFEPPP = " & lcl_TRANAFEPPP.ToString & ", CONFIGP.REGACTIV = " & lcl_REGACTIV.ToString & ", CONFIGP.FECHINIPPP = {d '" & Format(lcl_FECHINIPPP, "yyyy-MM-dd") & "'}, CONFIGP.HORAHHMM = " & lcl_HORAHHMM.ToString & ", CONFIGP.NVVAFECRE = " & lcl_NVVAFECRE.ToString & ", CONFIGP.GENLIDISRE = " & lcl_GENLIDISRE.ToString & ", CONFIGP.SEPDESCREC = " & lcl_SEPDESCREC.ToString & ", CONFIGP.DEUTASADIA = '" & SqlTexto(lcl_DEUTASADIA) & "', CONFIGP.RAZONAMP = '" & SqlTexto(lcl_RAZONAMP) & "', CONFIGP.CAUCIEOTOB = " & lcl_CAUCIEOTOB.ToString & ", CONFIGP.SITIOWEB = '" & SqlTexto(lcl_SITIOWEB) & "', CONFIGP.DIREFTP = '" & SqlTexto(lcl_DIREFTP) & "', CONFIGP.USUAFTP = '" & SqlTexto(lcl_USUAFTP) & "', CONFIGP.CLAVFTP = '" & SqlTexto(lcl_CLAVFTP) & "', CONFIGP.PUERTOFTP = '" & SqlTexto(lcl_PUERTOFTP) & "', CONFIGP.CARPETAFTP = '" & SqlTexto(lcl_CARPETAFTP) & "', CONFIGP.GIROAMP = '" & SqlTexto(lcl_GIROAMP) & "', CONFIGP.SUCUAMP = '" & SqlTexto(lcl_SUCUAMP) & "', CONFIGP.VISARESER = '" & SqlTexto(lcl_VISARESER) & "', CONFIGP.ODDREQVB = " & lcl_ODDREQVB.ToString & ", CONFIGP.PPPENDOLAR = '" & SqlTexto(lcl_PPPENDOLAR) & "', CONFIGP.BOLCONILA = " & lcl_BOLCONILA.ToString & ", CONFIGP.CONTRALOR = " & lcl_CONTRALOR.ToString & ", CONFIGP.ARRSUJALIQ = '" & SqlTexto(lcl_ARRSUJALIQ) & "', CONFIGP.RETAUTSII = " & lcl_RETAUTSII.ToString & ", CONFIGP.PAGAFEVEN = " & lcl_PAGAFEVEN.ToString & ", CONFIGP.CPAGENLIN = " & lcl_CPAGENLIN.ToString & ", CONFIGP.FECHINIFRS = {d '" & Format(lcl_FECHINIFRS, "yyyy-MM-dd") & "'}, CONFIGP.CONTABIFRS = " & lcl_CONTABIFRS.ToString & ", CONFIGP.PPPNORMAL = " & lcl_PPPNORMAL.ToString & ", CONFIGP.USARAZAMP = " & lcl_USARAZAMP.ToString & ", CONFIGP.CADENAMOV = '" & SqlTexto(lcl_CADENAMOV) & "', CONFIGP.NRORESOLB = '" & SqlTexto(lcl_NRORESOLB) & "', CONFIGP.FECHRESOLB = {d '" & Format(lcl_FECHRESOLB, "yyyy-MM-dd") & "'}, CONFIGP.OCCREQVB = " & lcl_OCCREQVB.ToString & ", CONFIGP.COMUNA = '" & SqlTexto(lcl_COMUNA) & "', CONFIGP.FOLIOELEC = " & lcl_FOLIOELEC.ToString & ", CONFIGP.VERSIONACT = '" & SqlTexto(lcl_VERSIONACT) & "', CONFIGP.DONACIONES = " & lcl_DONACIONES.ToString & ", CONFIGP.TRANSBANK = " & lcl_TRANSBANK.ToString & ", CONFIGP.CONORSAN = " & lcl_CONORSAN.ToString & ", CONFIGP.CODORSAN = '" & SqlTexto(lcl_CODORSAN) & "', CONFIGP.SERORSAN = '" & SqlTexto(lcl_SERORSAN) & "', CONFIGP.VARIPPP = " & CorrigeDecimal(lcl_VARIPPP) & ", CONFIGP.URBANIZ = '" & SqlTexto(lcl_URBANIZ) & "', CONFIGP.PROVINCIA = '" & SqlTexto(lcl_PROVINCIA) & "', CONFIGP.DEPARTAME = '" & SqlTexto(lcl_DEPARTAME) & "', CONFIGP.DISTRITO = '" & SqlTexto(lcl_DISTRITO) & "', CONFIGP.CODUBIGEO = '" & SqlTexto(lcl_CODUBIGEO) & "', CONFIGP.TIPORUC = '" & SqlTexto(lcl_TIPORUC) & "'" & _
              " WHERE CONFIGP.EMPRESA = '" & SqlTexto(lcl_EMPRESA) & "'", oCon)

        Try
            Guardar = TmpDataAdapter.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Guardar = 0
        End Try
        TmpDataAdapter.Dispose()
        oCon.Close()
        ' A failed or zero-row update leaves Datos and the fields as they are.
        If Guardar = 0 Then Exit Function

        ' The cached row is found again by EMPRESA, not by lcl_Indice. When nothing matches, the
        ' cache is left as it is.
        Dim filas() As DataRow = Datos.Select("EMPRESA = '" & Replace(lcl_EMPRESA, "'", "''") & "'")
        If filas.Length = 0 Then Exit Function
        filas(0).BeginEdit()
        filas(0)("EMPRESA") = lcl_EMPRESA
        filas(0)("SERIE") = lcl_SERIE
        filas(0)("RAZON") = lcl_RAZON
        filas(0)("RUT") = lcl_RUT
        filas(0)("NCORTO") = lcl_NCORTO
        filas(0)("DIRECCION") = lcl_DIRECCION
        filas(0)("CIUDAD") = lcl_CIUDAD
        filas(0)("PAIS") = lcl_PAIS
        filas(0)("TELEFONOS") = lcl_TELEFONOS
        filas(0)("GIRO") = lcl_GIRO
        filas(0)("LLAVE1") = lcl_LLAVE1
        filas(0)("LLAVE2") = lcl_LLAVE2
        filas(0)("LLAVE3") = lcl_LLAVE3
        filas(0)("SUPERVISOR") = lcl_SUPERVISOR
        filas(0)("IVAPAIS") = lcl_IVAPAIS
        filas(0)("MRESTO") = lcl_MRESTO
        filas(0)("REGISTRO") = lcl_REGISTRO
        filas(0)("METODOPPP") = lcl_METODOPPP
        filas(0)("DOCINTPPP") = lcl_DOCINTPPP
        filas(0)("NUMBASE") = lcl_NUMBASE
        filas(0)("NUMVERSION") = lcl_NUMVERSION
        filas(0)("CADENA") = lcl_CADENA
        filas(0)("TIPOMG") = lcl_TIPOMG
        filas(0)("LLAVE4") = lcl_LLAVE4
        filas(0)("LLAVE5") = lcl_LLAVE5
        filas(0)("LLAVE6") = lcl_LLAVE6
        filas(0)("LLAVE7") = lcl_LLAVE7
        filas(0)("SUCESTRICT") = lcl_SUCESTRICT
        filas(0)("CRITTASA") = lcl_CRITTASA
        filas(0)("COMOVPROD") = lcl_COMOVPROD
        filas(0)("KOEN") = lcl_KOEN
        filas(0)("ACTECO") = lcl_ACTECO
        filas(0)("NRORESOL") = lcl_NRORESOL
        filas(0)("FECHRESOL") = lcl_FECHRESOL
        filas(0)("GDVAFECRE") = lcl_GDVAFECRE
        filas(0)("CDOCENLIN") = lcl_CDOCENLIN
        filas(0)("VERSION") = lcl_VERSION
        filas(0)("EXCLUGRI") = lcl_EXCLUGRI
        filas(0)("FIRMAELEC") = lcl_FIRMAELEC
        filas(0)("GRPAFEPPP") = lcl_GRPAFEPPP
        filas(0)("REGNUEVO") = lcl_REGNUEVO
        filas(0)("CTAMULTI") = lcl_CTAMULTI
        filas(0)("CRIPRIPPP") = lcl_CRIPRIPPP
        filas(0)("VISAPRESU") = lcl_VISAPRESU
        filas(0)("CODPENTA") = lcl_CODPENTA
        filas(0)("EXENTAIVA") = lcl_EXENTAIVA
        filas(0)("CONDESPRO") = lcl_CONDESPRO
        filas(0)("BUSCANBOD") = lcl_BUSCANBOD
        filas(0)("CONVIGCRED") = lcl_CONVIGCRED
        filas(0)("ENTICONPRO") = lcl_ENTICONPRO
        filas(0)("TRANAFEPPP") = lcl_TRANAFEPPP
        filas(0)("REGACTIV") = lcl_REGACTIV
        filas(0)("FECHINIPPP") = lcl_FECHINIPPP
        filas(0)("HORAHHMM") = lcl_HORAHHMM
        filas(0)("NVVAFECRE") = lcl_NVVAFECRE
        filas(0)("GENLIDISRE") = lcl_GENLIDISRE
        filas(0)("SEPDESCREC") = lcl_SEPDESCREC
        filas(0)("DEUTASADIA") = lcl_DEUTASADIA
        filas(0)("RAZONAMP") = lcl_RAZONAMP
        filas(0)("CAUCIEOTOB") = lcl_CAUCIEOTOB
        filas(0)("SITIOWEB") = lcl_SITIOWEB
        filas(0)("DIREFTP") = lcl_DIREFTP
        filas(0)("USUAFTP") = lcl_USUAFTP
        filas(0)("CLAVFTP") = lcl_CLAVFTP
        filas(0)("PUERTOFTP") = lcl_PUERTOFTP
        filas(0)("CARPETAFTP") = lcl_CARPETAFTP
        filas(0)("GIROAMP") = lcl_GIROAMP
        filas(0)("SUCUAMP") = lcl_SUCUAMP
        filas(0)("VISARESER") = lcl_VISARESER
        filas(0)("ODDREQVB") = lcl_ODDREQVB
        filas(0)("PPPENDOLAR") = lcl_PPPENDOLAR
        filas(0)("BOLCONILA") = lcl_BOLCONILA
        filas(0)("CONTRALOR") = lcl_CONTRALOR
        filas(0)("ARRSUJALIQ") = lcl_ARRSUJALIQ
        filas(0)("RETAUTSII") = lcl_RETAUTSII
        filas(0)("PAGAFEVEN") = lcl_PAGAFEVEN
        filas(0)("CPAGENLIN") = lcl_CPAGENLIN
        filas(0)("FECHINIFRS") = lcl_FECHINIFRS
        filas(0)("CONTABIFRS") = lcl_CONTABIFRS
        filas(0)("PPPNORMAL") = lcl_PPPNORMAL
        filas(0)("USARAZAMP") = lcl_USARAZAMP
        filas(0)("CADENAMOV") = lcl_CADENAMOV
        filas(0)("NRORESOLB") = lcl_NRORESOLB
        filas(0)("FECHRESOLB") = lcl_FECHRESOLB
        filas(0)("OCCREQVB") = lcl_OCCREQVB
        filas(0)("COMUNA") = lcl_COMUNA
        filas(0)("FOLIOELEC") = lcl_FOLIOELEC
        filas(0)("VERSIONACT") = lcl_VERSIONACT
        filas(0)("DONACIONES") = lcl_DONACIONES
        filas(0)("TRANSBANK") = lcl_TRANSBANK
        filas(0)("CONORSAN") = lcl_CONORSAN
        filas(0)("CODORSAN") = lcl_CODORSAN
        filas(0)("SERORSAN") = lcl_SERORSAN
        filas(0)("VARIPPP") = lcl_VARIPPP
        filas(0)("URBANIZ") = lcl_URBANIZ
        filas(0)("PROVINCIA") = lcl_PROVINCIA
        filas(0)("DEPARTAME") = lcl_DEPARTAME
        filas(0)("DISTRITO") = lcl_DISTRITO
        filas(0)("CODUBIGEO") = lcl_CODUBIGEO
        filas(0)("TIPORUC") = lcl_TIPORUC
        filas(0).EndEdit()
        ' AcceptChanges marks the refreshed row Unchanged, since its values now match what the
        ' server holds.
        filas(0).AcceptChanges()

    End Function
    ''' <summary>
    ''' Deletes the CONFIGP rows whose EMPRESA equals the current field and returns the server's
    ''' count, or 0 on failure. The fields keep the deleted record's values afterwards.
    ''' </summary>
    Public Function Eliminar() As Integer

        oCon.Open()
        Dim TmpDataAdapter As New SqlDataAdapter("", oCon)

        ' SqlTexto doubles any quotes in the key so the value stays one literal.
        TmpDataAdapter.DeleteCommand = New SqlCommand("DELETE FROM CONFIGP WHERE EMPRESA = '" & SqlTexto(lcl_EMPRESA) & "'", oCon)

        Try
            Eliminar = TmpDataAdapter.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Eliminar = 0
        End Try
        TmpDataAdapter.Dispose()
        oCon.Close()
        ' As in Guardar, the cached row with this EMPRESA is removed only if there is one.
        Dim filas() As DataRow = Datos.Select("EMPRESA = '" & Replace(lcl_EMPRESA, "'", "''") & "'")
        ' lcl_Indice is not adjusted, so after a removal it may point at the next row or past the
        ' end. Calling a Move method or CargaDatos brings the fields and cursor back in line.
        If Eliminar > 0 AndAlso filas.Length > 0 Then Datos.Rows.Remove(filas(0))
    End Function
    ''' <summary>
    ''' Runs caller-supplied SQL text and returns the rows filled for a select or the rows affected
    ''' otherwise, with 0 on failure or an unknown verb. Only a select touches Datos; insert, update
    ''' and delete go to the server without changing the cache or the fields.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        EjecutaQry = 0
        ' Pending ParametrosConexion text is appended once and then cleared, so a second call does
        ' not append it again.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Open is outside any Try, so a connection failure reaches the caller.
        oCon.Open()
        Dim TmpDataAdapter As New SqlDataAdapter("", oCon)
        Dim aPar As SqlParameter
        ' Each parameter is attached to the select command only, so it takes effect only when
        ' StringQry starts with select. The insert, update and delete commands are built fresh
        ' without them.
        For Each aPar In lcl_Parametros
            TmpDataAdapter.SelectCommand.Parameters.Add(aPar)
        Next
        ' The verb is the first six characters in lower case. Text with leading spaces, a comment
        ' or another verb such as exec matches no case and runs nothing, and the method returns 0
        ' after opening and closing the connection; " select" yields " selec".
        Select Case LCase(Left(StringQry, 6))
            Case Is = "select"
                ' The text goes into the adapter's existing SelectCommand, which is the one the
                ' parameters were attached to.
                TmpDataAdapter.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the existing columns and Fill adds any new ones, so after
                ' selects with different column lists Datos can hold columns from both. The
                ' cursor, CantidadRegistros and the fields are not touched, so MoveFirst or
                ' CuentaRegistros may be needed afterwards.
                Datos.Rows.Clear()
                Try
                    ' Fill returns the number of rows loaded. On an exception a message is shown
                    ' and the result stays 0.
                    EjecutaQry = TmpDataAdapter.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            ' The statement runs through ExecuteNonQuery; the adapter only holds the command, as
            ' in the update and delete branches.
            Case "insert"
                TmpDataAdapter.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = TmpDataAdapter.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                TmpDataAdapter.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = TmpDataAdapter.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                TmpDataAdapter.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = TmpDataAdapter.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' The parameters are detached here because a SqlParameter can belong to only one parameter
        ' collection at a time. Without this, adding the same objects again on the next call would
        ' throw.
        TmpDataAdapter.SelectCommand.Parameters.Clear()
        TmpDataAdapter.Dispose()
        oCon.Close()
    End Function

    ''' <summary>
    ''' Builds a fallback string from the provider and data source fields and uses it only when the
    ''' sConexion value is empty. Those fields are still empty here because field initializers run
    ''' before this body.
    ''' </summary>
    Public Sub New()
        Dim Aux As New OleDbConnectionStringBuilder
        Aux.DataSource = lcl_DireccionDatos
        Aux.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = Aux.ConnectionString
        ' An exception from assigning the string to oCon is swallowed so that construction
        ' completes. A string the connection rejects then surfaces at the first Open or Fill.
        Try
            oCon.ConnectionString = lcl_ConnectionString
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the cache with every row of CONFIGP and resets the cursor to 0, or -1 when no rows
    ''' came back. It does not load the fields or change BOF and EOF, so MoveFirst or CargaDatos is
    ''' needed before the properties reflect a row.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' WITH (NOLOCK) reads without taking shared locks, so the cache can include changes other
        ' sessions have not committed.
        Dim TmpDataAdapter As New SqlDataAdapter("SELECT * FROM CONFIGP WITH ( NOLOCK )", oCon)

        ' Datos.Clear removes the rows but keeps the columns from earlier loads.
        Datos.Clear()
        Try
            ' Fill opens and closes oCon itself when it is closed, which is why there is no Open
            ' here. Errors are swallowed: Datos stays empty and CantidadRegistros keeps its
            ' previous value, since the assignment never happens.
            lcl_CantidadRegistros = TmpDataAdapter.Fill(Datos)
        Catch ex As Exception
        End Try
        TmpDataAdapter.Dispose()
        oCon.Close()
        ' The new index is decided from the rows actually in Datos, so a failed Fill leaves the
        ' cursor at -1.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
    ''' <summary>
    ''' Brings CantidadRegistros in line with Datos after Agregar appended a row or Eliminar removed
    ''' one, so the Indice setter uses the current bound.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value stays inside one SQL string literal: a'b becomes a''b. A
    ''' Nothing value concatenates as empty text, giving ''.
    ''' </summary>
    Private Function SqlTexto(ByVal sTexto As String) As String
        SqlTexto = Replace(sTexto, "'", "''")
    End Function

    ''' <summary>
    ''' String overload: swaps the culture's decimal separator for a point and leaves everything
    ''' else as it is. Under a comma culture 1,5 becomes 1.5; under a culture that already uses a
    ''' point the text comes back unchanged.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim sCadena As String = ""
        Dim SeparadorDecimalLocal As String

        ' My.Application.Culture is the current thread culture, the same one the implicit
        ' number-to-text conversions in the overloads below use, which is what makes the swap line
        ' up.
        SeparadorDecimalLocal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If SeparadorDecimalLocal <> "." Then
            sCadena = Replace(vOriginal, SeparadorDecimalLocal, ".")
        Else
            sCadena = vOriginal
        End If
        CorrigeDecimal = sCadena
    End Function
    ''' <summary>
    ''' Single overload: the number is first turned into text by implicit conversion under the
    ''' current culture, then the separator is swapped. Under a comma culture 0.75 becomes 0,75 and
    ''' then 0.75.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sCadena As String = ""
        Dim SeparadorDecimalLocal As String

        SeparadorDecimalLocal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If SeparadorDecimalLocal <> "." Then
            sCadena = vOriginal
            sCadena = Replace(sCadena, SeparadorDecimalLocal, ".")
        Else
            sCadena = vOriginal
        End If
        CorrigeDecimal = sCadena
    End Function
    ''' <summary>
    ''' Double overload, with the same steps as the Single one. Agregar and Guardar send NUMBASE,
    ''' NUMVERSION and TIPOMG through it, and Buscar's Double form uses it for its filter.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim sCadena As String = ""
        Dim SeparadorDecimalLocal As String

        SeparadorDecimalLocal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If SeparadorDecimalLocal <> "." Then
            sCadena = vOriginal
            sCadena = Replace(sCadena, SeparadorDecimalLocal, ".")
        Else
            sCadena = vOriginal
        End If
        CorrigeDecimal = sCadena
    End Function

#End Region

End Class
