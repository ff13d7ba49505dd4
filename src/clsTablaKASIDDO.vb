''' <summary>
''' Keeps the values of one KASIDDO row in private fields, exposed through plain properties, and
''' writes them as a new row with Agregar, which opens oCon, runs a parameterized INSERT and closes
''' it again. Agregar sends whatever the fields hold, so NuevoRegistro clears them before the
''' properties of the next row are set. The connection comes from the global sConexion when the
''' object is built and is replaced whenever ConnectionString is set. A failed INSERT does not
''' raise: it shows a message and returns 0.
''' </summary>
Public Class clsTablaKASIDDO
    ''' <summary>
    ''' Takes the global sConexion when the object is created, so a new object uses the main
    ''' connection without further setup.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' This and the next field are filled only by the ConnectionString setter; the constructor
    ''' reads them while they still hold their initial values.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Numeric fields have no initializer and start at 0; text fields start as empty strings, the
    ''' same values LimpiaDatos restores.
    ''' </summary>
    Private lcl_IDMAEEDO As Integer
    Private lcl_IDMAEDDO As Integer
    Private lcl_EMPRESA As String = ""
    Private lcl_ENDO As String = ""
    Private lcl_LILG As String = ""
    Private lcl_NULIDO As String = ""
    Private lcl_SULIDO As String = ""
    Private lcl_BOSULIDO As String = ""
    Private lcl_KOFULIDO As String = ""
    Private lcl_ALTERNAT As String = ""
    Private lcl_TIPR As String = ""
    Private lcl_KOPRCT As String = ""
    Private lcl_UDTRPR As Double
    Private lcl_RLUDPR As Double
    Private lcl_CAPRCO1 As Double
    Private lcl_UD01PR As String = ""
    Private lcl_CAPRCO2 As Double
    Private lcl_UD02PR As String = ""
    Private lcl_KOLTPR As String = ""
    Private lcl_MOPPPR As String = ""
    Private lcl_TIMOPPPR As String = ""
    Private lcl_TAMOPPPR As Double
    Private lcl_PPPRNELT As Double
    Private lcl_PPPRNE As Double
    Private lcl_PPPRBRLT As Double
    Private lcl_PPPRBR As Double
    Private lcl_POIVLI As Double
    Private lcl_VAIVLI As Double
    Private lcl_VANELI As Double
    Private lcl_VABRLI As Double
    Private lcl_TIGELI As String = ""
    Private lcl_NOKOPR As String = ""
    Private lcl_PPOPPR As Double
    ''' <summary>
    ''' Public so callers can reach the connection that Agregar opens and closes; its string is set
    ''' in the constructor and again by each ConnectionString assignment.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection
    ''' <summary>
    ''' Starts a new row by clearing the fields, so values set for an earlier Agregar do not carry
    ''' into the next row.
    ''' </summary>
    Public Sub NuevoRegistro()
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Resets every row field to 0 or an empty string; the connection string, the two parsed fields
    ''' and oCon are left alone.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDMAEEDO = 0
        lcl_IDMAEDDO = 0
        lcl_EMPRESA = ""
        lcl_ENDO = ""
        lcl_LILG = ""
        lcl_NULIDO = ""
        lcl_SULIDO = ""
        lcl_BOSULIDO = ""
        lcl_KOFULIDO = ""
        lcl_ALTERNAT = ""
        lcl_TIPR = ""
        lcl_KOPRCT = ""
        lcl_UDTRPR = 0
        lcl_RLUDPR = 0
        lcl_CAPRCO1 = 0
        lcl_UD01PR = ""
        lcl_CAPRCO2 = 0
        lcl_UD02PR = ""
        lcl_KOLTPR = ""
        lcl_MOPPPR = ""
        lcl_TIMOPPPR = ""
        lcl_TAMOPPPR = 0
        lcl_PPPRNELT = 0
        lcl_PPPRNE = 0
        lcl_PPPRBRLT = 0
        lcl_PPPRBR = 0
        lcl_POIVLI = 0
        lcl_VAIVLI = 0
        lcl_VANELI = 0
        lcl_VABRLI = 0
        lcl_TIGELI = ""
        lcl_NOKOPR = ""
        lcl_PPOPPR = 0
    End Sub
    ''' <summary>
    ''' The properties are plain get/set wrappers with no checks; whatever they hold is sent
    ''' unchanged by Agregar.
    ''' </summary>
    Public Property IDMAEEDO() As Integer
        Get
            Return lcl_IDMAEEDO
        End Get
        Set(ByVal Value As Integer)
            lcl_IDMAEEDO = Value
        End Set
    End Property
    Public Property IDMAEDDO() As Integer
        Get
            Return lcl_IDMAEDDO
        End Get
        Set(ByVal Value As Integer)
            lcl_IDMAEDDO = Value
        End Set
    End Property
    Public Property EMPRESA() As String
        Get
            Return lcl_EMPRESA
        End Get
        Set(ByVal Value As String)
            lcl_EMPRESA = Value
        End Set
    End Property
    Public Property ENDO() As String
        Get
            Return lcl_ENDO
        End Get
        Set(ByVal Value As String)
            lcl_ENDO = Value
        End Set
    End Property
    Public Property LILG() As String
        Get
            Return lcl_LILG
        End Get
        Set(ByVal Value As String)
            lcl_LILG = Value
        End Set
    End Property
    Public Property NULIDO() As String
        Get
            Return lcl_NULIDO
        End Get
        Set(ByVal Value As String)
            lcl_NULIDO = Value
        End Set
    End Property
    Public Property SULIDO() As String
        Get
            Return lcl_SULIDO
        End Get
        Set(ByVal Value As String)
            lcl_SULIDO = Value
        End Set
    End Property
    Public Property BOSULIDO() As String
        Get
            Return lcl_BOSULIDO
        End Get
        Set(ByVal Value As String)
            lcl_BOSULIDO = Value
        End Set
    End Property
    Public Property KOFULIDO() As String
        Get
            Return lcl_KOFULIDO
        End Get
        Set(ByVal Value As String)
            lcl_KOFULIDO = Value
        End Set
    End Property
    Public Property ALTERNAT() As String
        Get
            Return lcl_ALTERNAT
        End Get
        Set(ByVal Value As String)
            lcl_ALTERNAT = Value
        End Set
    End Property
    Public Property TIPR() As String
        Get
            Return lcl_TIPR
        End Get
        Set(ByVal Value As String)
            lcl_TIPR = Value
        End Set
    End Property
    Public Property KOPRCT() As String
        Get
            Return lcl_KOPRCT
        End Get
        Set(ByVal Value As String)
            lcl_KOPRCT = Value
        End Set
    End Property
    ''' <summary>
    ''' Double properties reach the INSERT as float parameters, since AddWithValue infers the SQL
    ''' type from the .NET type.
    ''' </summary>
    Public Property UDTRPR() As Double
        Get
            Return lcl_UDTRPR
        End Get
        Set(ByVal Value As Double)
            lcl_UDTRPR = Value
        End Set
    End Property
    Public Property RLUDPR() As Double
        Get
            Return lcl_RLUDPR
        End Get
        Set(ByVal Value As Double)
            lcl_RLUDPR = Value
        End Set
    End Property
    Public Property CAPRCO1() As Double
        Get
            Return lcl_CAPRCO1
        End Get
        Set(ByVal Value As Double)
            lcl_CAPRCO1 = Value
        End Set
    End Property
    Public Property UD01PR() As String
        Get
            Return lcl_UD01PR
        End Get
        Set(ByVal Value As String)
            lcl_UD01PR = Value
        End Set
    End Property
    Public Property CAPRCO2() As Double
        Get
            Return lcl_CAPRCO2
        End Get
        Set(ByVal Value As Double)
            lcl_CAPRCO2 = Value
        End Set
    End Property
    Public Property UD02PR() As String
        Get
            Return lcl_UD02PR
        End Get
        Set(ByVal Value As String)
            lcl_UD02PR = Value
        End Set
    End Property
    Public Property KOLTPR() As String
        Get
            Return lcl_KOLTPR
        End Get
        Set(ByVal Value As String)
            lcl_KOLTPR = Value
        End Set
    End Property
    Public Property MOPPPR() As String
        Get
            Return lcl_MOPPPR
        End Get
        Set(ByVal Value As String)
            lcl_MOPPPR = Value
        End Set
    End Property
    Public Property TIMOPPPR() As String
        Get
            Return lcl_TIMOPPPR
        End Get
        Set(ByVal Value As String)
            lcl_TIMOPPPR = Value
        End Set
    End Property
    Public Property TAMOPPPR() As Double
        Get
            Return lcl_TAMOPPPR
        End Get
        Set(ByVal Value As Double)
            lcl_TAMOPPPR = Value
        End Set
    End Property
    Public Property PPPRNELT() As Double
        Get
            Return lcl_PPPRNELT
        End Get
        Set(ByVal Value As Double)
            lcl_PPPRNELT = Value
        End Set
    End Property
    Public Property PPPRNE() As Double
        Get
            Return lcl_PPPRNE
        End Get
        Set(ByVal Value As Double)
            lcl_PPPRNE = Value
        End Set
    End Property
    Public Property PPPRBRLT() As Double
        Get
            Return lcl_PPPRBRLT
        End Get
        Set(ByVal Value As Double)
            lcl_PPPRBRLT = Value
        End Set
    End Property
    Public Property PPPRBR() As Double
        Get
            Return lcl_PPPRBR
        End Get
        Set(ByVal Value As Double)
            lcl_PPPRBR = Value
        End Set
    End Property
    Public Property POIVLI() As Double
        Get
            Return lcl_POIVLI
        End Get
        Set(ByVal Value As Double)
            lcl_POIVLI = Value
        End Set
    End Property
    Public Property VAIVLI() As Double
        Get
            Return lcl_VAIVLI
        End Get
        Set(ByVal Value As Double)
            lcl_VAIVLI = Value
        End Set
    End Property
    Public Property VANELI() As Double
        Get
            Return lcl_VANELI
        End Get
        Set(ByVal Value As Double)
            lcl_VANELI = Value
        End Set
    End Property
    Public Property VABRLI() As Double
        Get
            Return lcl_VABRLI
        End Get
        Set(ByVal Value As Double)
            lcl_VABRLI = Value
        End Set
    End Property
    Public Property TIGELI() As String
        Get
            Return lcl_TIGELI
        End Get
        Set(ByVal Value As String)
            lcl_TIGELI = Value
        End Set
    End Property
    Public Property NOKOPR() As String
        Get
            Return lcl_NOKOPR
        End Get
        Set(ByVal Value As String)
            lcl_NOKOPR = Value
        End Set
    End Property
    Public Property PPOPPR() As Double
        Get
            Return lcl_PPOPPR
        End Get
        Set(ByVal Value As Double)
            lcl_PPOPPR = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            ' Returns the string as it was given, not one rebuilt by the builder.
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' Parses the value as an OLE DB connection string to keep its Provider and Data
            ' Source; a string the builder cannot parse throws here, after lcl_ConnectionString is
            ' already replaced and before oCon is.
            Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCB.Provider
            lcl_DireccionDatos = oCB.DataSource
            ' SqlConnection refuses a new string while open; Agregar closes oCon before returning,
            ' so between calls it can be changed.
            Me.oCon.ConnectionString = value
        End Set
    End Property
    Public Function Agregar() As Integer
        Dim rowsAffected As Integer = 0
        ' Open throws if oCon is already open or the server cannot be reached; that exception is
        ' not caught, so nothing below runs and the caller receives it.
        oCon.Open()
        ' The adapter only carries the InsertCommand; it is never filled or updated, and the
        ' command runs directly on oCon.
        Dim oDA As New SqlClient.SqlDataAdapter("", oCon)
        ' The column list and the VALUES list are in the same order, one parameter per field; a
        ' new field needs a column, a parameter and a value line here.
        oDA.InsertCommand = New SqlClient.SqlCommand("INSERT INTO KASIDDO (" & _
                              "IDMAEEDO,IDMAEDDO,EMPRESA,ENDO,LILG,NULIDO,SULIDO,BOSULIDO," & _
                              "KOFULIDO,ALTERNAT,TIPR,KOPRCT,UDTRPR,RLUDPR,CAPRCO1,UD01PR," & _
                              "CAPRCO2,UD02PR,KOLTPR,MOPPPR,TIMOPPPR,TAMOPPPR,PPPRNELT,PPPRNE," & _
                              "PPPRBRLT,PPPRBR,POIVLI,VAIVLI,VANELI,VABRLI,TIGELI,NOKOPR," & _
                              "PPOPPR" & _
                              ") VALUES (" & _
                              "@IDMAEEDO,@IDMAEDDO,@EMPRESA,@ENDO,@LILG,@NULIDO,@SULIDO,@BOSULIDO," & _
                              "@KOFULIDO,@ALTERNAT,@TIPR,@KOPRCT,@UDTRPR,@RLUDPR,@CAPRCO1,@UD01PR," & _
                              "@CAPRCO2,@UD02PR,@KOLTPR,@MOPPPR,@TIMOPPPR,@TAMOPPPR,@PPPRNELT,@PPPRNE," & _
                              "@PPPRBRLT,@PPPRBR,@POIVLI,@VAIVLI,@VANELI,@VABRLI,@TIGELI,@NOKOPR," & _
                              "@PPOPPR" & _
                              ")", oCon)
        ' Integer fields go as int parameters with their current value, 0 when never set.
        oDA.InsertCommand.Parameters.AddWithValue("@IDMAEEDO", lcl_IDMAEEDO)
        oDA.InsertCommand.Parameters.AddWithValue("@IDMAEDDO", lcl_IDMAEDDO)
        ' If(..., "") turns a Nothing assigned through a property into an empty string, since a
        ' parameter added with Nothing is sent without a value and the command would fail.
        oDA.InsertCommand.Parameters.AddWithValue("@EMPRESA", If(lcl_EMPRESA, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@ENDO", If(lcl_ENDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@LILG", If(lcl_LILG, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@NULIDO", If(lcl_NULIDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@SULIDO", If(lcl_SULIDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@BOSULIDO", If(lcl_BOSULIDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@KOFULIDO", If(lcl_KOFULIDO, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@ALTERNAT", If(lcl_ALTERNAT, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@TIPR", If(lcl_TIPR, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@KOPRCT", If(lcl_KOPRCT, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@UDTRPR", lcl_UDTRPR)
        oDA.InsertCommand.Parameters.AddWithValue("@RLUDPR", lcl_RLUDPR)
        oDA.InsertCommand.Parameters.AddWithValue("@CAPRCO1", lcl_CAPRCO1)
        oDA.InsertCommand.Parameters.AddWithValue("@UD01PR", If(lcl_UD01PR, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@CAPRCO2", lcl_CAPRCO2)
        oDA.InsertCommand.Parameters.AddWithValue("@UD02PR", If(lcl_UD02PR, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@KOLTPR", If(lcl_KOLTPR, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@MOPPPR", If(lcl_MOPPPR, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@TIMOPPPR", If(lcl_TIMOPPPR, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@TAMOPPPR", lcl_TAMOPPPR)
        oDA.InsertCommand.Parameters.AddWithValue("@PPPRNELT", lcl_PPPRNELT)
        oDA.InsertCommand.Parameters.AddWithValue("@PPPRNE", lcl_PPPRNE)
        oDA.InsertCommand.Parameters.AddWithValue("@PPPRBRLT", lcl_PPPRBRLT)
        oDA.InsertCommand.Parameters.AddWithValue("@PPPRBR", lcl_PPPRBR)
        oDA.InsertCommand.Parameters.AddWithValue("@POIVLI", lcl_POIVLI)
        oDA.InsertCommand.Parameters.AddWithValue("@VAIVLI", lcl_VAIVLI)
        oDA.InsertCommand.Parameters.AddWithValue("@VANELI", lcl_VANELI)
        oDA.InsertCommand.Parameters.AddWithValue("@VABRLI", lcl_VABRLI)
        oDA.InsertCommand.Parameters.AddWithValue("@TIGELI", If(lcl_TIGELI, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@NOKOPR", If(lcl_NOKOPR, ""))
        oDA.InsertCommand.Parameters.AddWithValue("@PPOPPR", lcl_PPOPPR)
        Try
            ' On success this is the row count the server reports for the INSERT.
            rowsAffected = oDA.InsertCommand.ExecuteNonQuery()
        Catch ex As System.Exception
            ' Any exception from the INSERT is shown in a message box and not rethrown;
            ' rowsAffected stays 0, which is how a caller can tell the row was not written.
            MsgBox(ex.Message)
        End Try
        ' Runs after both paths of the Try, so the connection is closed after a failed insert too.
        oDA.Dispose()
        oCon.Close()
        Return rowsAffected
    End Function
    ''' <summary>
    ''' Field initializers run before this body, so lcl_ConnectionString already holds sConexion
    ''' here.
    ''' </summary>
    Public Sub New()
        Dim oCB As New Data.OleDb.OleDbConnectionStringBuilder
        oCB.DataSource = lcl_DireccionDatos
        oCB.Provider = lcl_ProveedorDeDatos
        ' Only when sConexion was empty does the builder's string replace it, built from the two
        ' parsed fields, which no setter has touched yet.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCB.ConnectionString
        ' oCon gets the string here, so an object works without ever setting ConnectionString.
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
End Class
