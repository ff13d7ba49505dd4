''' <summary>
''' Holds one set of database-connection and report settings, and moves it between memory and the
''' INI file named by sArcConf, encrypting the connection values with Encriptar/Desencriptar. It
''' uses two layouts. The active configuration is spread over the fixed sections Conexion, General,
''' SobreStock and ListaCompras, with the warehouse lists kept in My.Settings. Each named profile
''' sits in its own section whose name is the encrypted description. Cargar reads a profile and
''' builds the connection string; GuardarInfActiva then records those values as active, and
''' CargarConfActiva reads them back, taking the connection string from sConexion.
''' </summary>
Public Class ClsConfiguracion

    Private _Descripcion As String
    Private _Server As String
    Private _Port As Integer
    Private _User_Name As String
    Private _Password As String
    Private _Database As String
    Private _OSAuthent As String
    Private _Language As String
    Private _Empresa As String
    Private _ListaCompras As String
    Private _MesesEstimacion As Integer
    Private _MesesMuestra As Integer
    Private _Sucursal As String
    Private _MesesMuestra1 As Integer
    Private _MesesFiltro As Integer
    Private _MuestraGuias As Integer
    Private _MuestraFacturas As Integer
    Private _IgnorarBodegas As String
    Private _Bodegas As String
    Private _StringConexion As String

    Sub CargarConfActiva()
        Dim iniArray As New cIniArray
        Try
            ' The Servidor key holds the encrypted description that GuardarInfActiva writes, which
            ' is also the name of the profile section, so decrypting it gives back the plain
            ' description. Any exception in this block ends the load at the Catch, silently:
            ' fields assigned before the failure keep their new values and the rest keep their old
            ' ones.
            _Descripcion = Desencriptar(iniArray.IniGet(sArcConf, "Conexion", "Servidor", " "), sKey, ClaveEncripto64)
            _Server = Desencriptar(iniArray.IniGet(sArcConf, "Conexion", "Server", " "), sKey, ClaveEncripto64)
            ' The decrypted text is converted to Integer implicitly, so a non-numeric result
            ' throws and lands in the Catch below.
            _Port = Desencriptar(iniArray.IniGet(sArcConf, "Conexion", "Port", "0"), sKey, ClaveEncripto64)
            _User_Name = Desencriptar(iniArray.IniGet(sArcConf, "Conexion", "User_Name", " "), sKey, ClaveEncripto64)
            _Password = Desencriptar(iniArray.IniGet(sArcConf, "Conexion", "Password", " "), sKey, ClaveEncripto64)
            _Database = Desencriptar(iniArray.IniGet(sArcConf, "Conexion", "Database", " "), sKey, ClaveEncripto64)
            ' From here on, values are stored as plain text; only the server, port, user, password
            ' and database keys are encrypted in this layout.
            _OSAuthent = iniArray.IniGet(sArcConf, "Conexion", "OSAuthent", "No")
            _Language = iniArray.IniGet(sArcConf, "Conexion", "Language", "Español")
            _Empresa = iniArray.IniGet(sArcConf, "General", "Empresa", " ")
            _ListaCompras = iniArray.IniGet(sArcConf, "General", "ListaCompras", " ")
            _MesesEstimacion = iniArray.IniGet(sArcConf, "General", "MesesEstimacion", "1")
            _MesesMuestra = iniArray.IniGet(sArcConf, "General", "MesesMuestra", "13")

            _Sucursal = iniArray.IniGet(sArcConf, "SobreStock", "Sucursal", " ")
            ' In the active layout the key is MesesMuestra under SobreStock, separate from
            ' MesesMuestra under General; both arrive here as distinct fields.
            _MesesMuestra1 = iniArray.IniGet(sArcConf, "SobreStock", "MesesMuestra", "12")
            _MesesFiltro = iniArray.IniGet(sArcConf, "SobreStock", "MesesFiltro", "2")

            _MuestraGuias = iniArray.IniGet(sArcConf, "ListaCompras", "MuestraGuias", "1")
            _MuestraFacturas = iniArray.IniGet(sArcConf, "ListaCompras", "MuestraFacturas", "1")

            ' The active layout takes both warehouse lists from My.Settings instead of the INI
            ' file.
            _IgnorarBodegas = My.Settings.IgnorarBodegas
            _Bodegas = My.Settings.Bodegas
            ' The connection string is copied from the global sConexion, not built from the fields
            ' just loaded.
            _StringConexion = sConexion

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Finds the profile section by encrypting Descripcion, so it relies on Encriptar giving the
    ''' same text for the same input as it did when Guardar wrote the section. This method has no
    ''' Try, so conversion errors reach the caller.
    ''' </summary>
    Sub Cargar(ByVal Descripcion As String)
        Dim iniArray As New cIniArray
        Dim SeccConexion As String = Encriptar(Descripcion, sKey, ClaveEncripto64)
        ' The description comes from the argument; the Descripcion key that Guardar stores in the
        ' section is not read back.
        _Descripcion = Descripcion
        _Server = Desencriptar(iniArray.IniGet(sArcConf, SeccConexion, "Server", " "), sKey, ClaveEncripto64)
        _Port = Desencriptar(iniArray.IniGet(sArcConf, SeccConexion, "Port", "0"), sKey, ClaveEncripto64)
        _User_Name = Desencriptar(iniArray.IniGet(sArcConf, SeccConexion, "User_Name", " "), sKey, ClaveEncripto64)
        _Password = Desencriptar(iniArray.IniGet(sArcConf, SeccConexion, "Password", " "), sKey, ClaveEncripto64)
        _Database = Desencriptar(iniArray.IniGet(sArcConf, SeccConexion, "Database", " "), sKey, ClaveEncripto64)
        _OSAuthent = iniArray.IniGet(sArcConf, SeccConexion, "OSAuthent", "No")
        _Language = iniArray.IniGet(sArcConf, SeccConexion, "Language", "Español")
        _Empresa = iniArray.IniGet(sArcConf, SeccConexion, "Empresa", " ")
        _ListaCompras = iniArray.IniGet(sArcConf, SeccConexion, "ListaCompras", " ")
        _MesesEstimacion = iniArray.IniGet(sArcConf, SeccConexion, "MesesEstimacion", "1")
        _MesesMuestra = iniArray.IniGet(sArcConf, SeccConexion, "MesesMuestra", "13")

        _Sucursal = iniArray.IniGet(sArcConf, SeccConexion, "Sucursal", " ")
        ' A profile keeps all values in one section, so the SobreStock sample count needs its own
        ' key name, MesesMuestra1, to avoid clashing with MesesMuestra.
        _MesesMuestra1 = iniArray.IniGet(sArcConf, SeccConexion, "MesesMuestra1", "12")
        _MesesFiltro = iniArray.IniGet(sArcConf, SeccConexion, "MesesFiltro", "2")

        _MuestraGuias = iniArray.IniGet(sArcConf, SeccConexion, "MuestraGuias", "1")
        _MuestraFacturas = iniArray.IniGet(sArcConf, SeccConexion, "MuestraFacturas", "1")

        ' Unlike the active layout, profiles store the warehouse lists in the INI file, encrypted.
        _IgnorarBodegas = Desencriptar(iniArray.IniGet(sArcConf, SeccConexion, "IgnorarBodegas", " "), sKey, ClaveEncripto64)
        _Bodegas = Desencriptar(iniArray.IniGet(sArcConf, SeccConexion, "Bodegas", " "), sKey, ClaveEncripto64)

        ' Port 0 leaves the port out of the address. For example, Server "srv" gives
        ' "address=srv;", while Port 2638 gives "address=srv,2638;". The OSAuthent value is not
        ' used in either form.
        If _Port = 0 Then
            _StringConexion = "uid=" & _User_Name & ";pwd=" & _Password & ";database=" _
             & _Database & ";language=" & _Language & ";address=" _
             & _Server & ";"
        Else
            _StringConexion = "uid=" & _User_Name & ";pwd=" & _Password & ";database=" _
            & _Database & ";language=" & _Language & ";address=" _
            & _Server & "," & _Port.ToString & ";"
        End If
    End Sub
    ''' <summary>
    ''' Writes the current fields into the profile section for Descripcion, keyed the same way
    ''' Cargar reads them. _Descripcion itself is left unchanged.
    ''' </summary>
    Sub Guardar(ByVal Descripcion As String)
        Dim iniArray As New cIniArray
        Dim SeccConexion As String = Encriptar(Descripcion, sKey, ClaveEncripto64)
        ' The description is stored encrypted inside its own section, under the same text as the
        ' section name.
        iniArray.IniWrite(sArcConf, SeccConexion, "Descripcion", Encriptar(Descripcion, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, SeccConexion, "Server", Encriptar(_Server, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, SeccConexion, "Port", Encriptar(_Port.ToString, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, SeccConexion, "User_Name", Encriptar(_User_Name, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, SeccConexion, "Password", Encriptar(_Password, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, SeccConexion, "Database", Encriptar(_Database, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, SeccConexion, "OSAuthent", _OSAuthent)
        iniArray.IniWrite(sArcConf, SeccConexion, "Language", _Language)
        iniArray.IniWrite(sArcConf, SeccConexion, "Empresa", _Empresa)
        iniArray.IniWrite(sArcConf, SeccConexion, "ListaCompras", _ListaCompras)
        ' The Integer fields here are passed without ToString and become their decimal text
        ' through implicit conversion.
        iniArray.IniWrite(sArcConf, SeccConexion, "MesesEstimacion", _MesesEstimacion)
        iniArray.IniWrite(sArcConf, SeccConexion, "MesesMuestra", _MesesMuestra)

        iniArray.IniWrite(sArcConf, SeccConexion, "Sucursal", _Sucursal)
        ' Uses the key name MesesMuestra1 that Cargar expects.
        iniArray.IniWrite(sArcConf, SeccConexion, "MesesMuestra1", _MesesMuestra1.ToString)
        iniArray.IniWrite(sArcConf, SeccConexion, "MesesFiltro", _MesesFiltro.ToString)

        iniArray.IniWrite(sArcConf, SeccConexion, "MuestraGuias", _MuestraGuias.ToString)
        iniArray.IniWrite(sArcConf, SeccConexion, "MuestraFacturas", _MuestraFacturas.ToString)

        ' Encrypted here to match the Desencriptar calls in Cargar.
        iniArray.IniWrite(sArcConf, SeccConexion, "IgnorarBodegas", Encriptar(_IgnorarBodegas, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, SeccConexion, "Bodegas", Encriptar(_Bodegas, sKey, ClaveEncripto64))
    End Sub
    ''' <summary>
    ''' The write counterpart of CargarConfActiva: it fills the fixed sections with the current
    ''' fields, so a profile loaded with Cargar and saved here becomes the active configuration. The
    ''' connection string is not written.
    ''' </summary>
    Sub GuardarInfActiva()
        Dim iniArray As New cIniArray
        Dim SeccConexion As String = Encriptar(_Descripcion, sKey, ClaveEncripto64)
        ' Stores the encrypted description, which is the same text Cargar and Guardar use as the
        ' profile section name.
        iniArray.IniWrite(sArcConf, "Conexion", "Servidor", SeccConexion)
        iniArray.IniWrite(sArcConf, "Conexion", "Server", Encriptar(_Server, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, "Conexion", "Port", Encriptar(_Port.ToString, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, "Conexion", "User_Name", Encriptar(_User_Name, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, "Conexion", "Password", Encriptar(_Password, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, "Conexion", "Database", Encriptar(_Database, sKey, ClaveEncripto64))
        iniArray.IniWrite(sArcConf, "Conexion", "OSAuthent", _OSAuthent)
        iniArray.IniWrite(sArcConf, "Conexion", "Language", _Language)
        iniArray.IniWrite(sArcConf, "General", "Empresa", _Empresa)
        iniArray.IniWrite(sArcConf, "General", "ListaCompras", _ListaCompras)
        iniArray.IniWrite(sArcConf, "General", "MesesEstimacion", _MesesEstimacion)
        iniArray.IniWrite(sArcConf, "General", "MesesMuestra", _MesesMuestra)

        iniArray.IniWrite(sArcConf, "SobreStock", "Sucursal", _Sucursal)
        ' _MesesMuestra1 goes under SobreStock's MesesMuestra key, where CargarConfActiva reads
        ' it.
        iniArray.IniWrite(sArcConf, "SobreStock", "MesesMuestra", _MesesMuestra1.ToString)
        iniArray.IniWrite(sArcConf, "SobreStock", "MesesFiltro", _MesesFiltro.ToString)

        iniArray.IniWrite(sArcConf, "ListaCompras", "MuestraGuias", _MuestraGuias.ToString)
        iniArray.IniWrite(sArcConf, "ListaCompras", "MuestraFacturas", _MuestraFacturas.ToString)

        ' The warehouse lists go to user settings rather than the INI file. Save runs after all
        ' INI writes, so a failure here leaves the INI file already updated.
        My.Settings.IgnorarBodegas = _IgnorarBodegas
        My.Settings.Bodegas = _Bodegas
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Only Cargar rebuilds this string from the fields; changing Server, Port, User_Name,
    ''' Password, Database or Language through their properties does not refresh it.
    ''' </summary>
    Property StringConexion() As String
        Get
            Return _StringConexion
        End Get
        Set(ByVal value As String)
            _StringConexion = value
        End Set
    End Property
    ''' <summary>
    ''' Persisted encrypted in profiles and through My.Settings in the active layout.
    ''' </summary>
    Property Bodegas() As String
        Get
            Return _Bodegas
        End Get
        Set(ByVal value As String)
            _Bodegas = value
        End Set
    End Property
    Property IgnorarBodegas() As String
        Get
            Return _IgnorarBodegas
        End Get
        Set(ByVal value As String)
            _IgnorarBodegas = value
        End Set
    End Property
    Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal value As String)
            _Descripcion = value
        End Set
    End Property
    Property Server() As String
        Get
            Return _Server
        End Get
        Set(ByVal value As String)
            _Server = value
        End Set
    End Property
    ''' <summary>
    ''' A value of 0 makes Cargar build an address without a port.
    ''' </summary>
    Property Port() As Integer
        Get
            Return _Port
        End Get
        Set(ByVal value As Integer)
            _Port = value
        End Set
    End Property
    Property User_Name() As String
        Get
            Return _User_Name
        End Get
        Set(ByVal value As String)
            _User_Name = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the decrypted password; it is encrypted again only when Guardar or GuardarInfActiva
    ''' writes it.
    ''' </summary>
    Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property
    Property Database() As String
        Get
            Return _Database
        End Get
        Set(ByVal value As String)
            _Database = value
        End Set
    End Property
    ''' <summary>
    ''' Stored and reloaded as text in both layouts, but not used when the connection string is
    ''' built.
    ''' </summary>
    Property OSAuthent() As String
        Get
            Return _OSAuthent
        End Get
        Set(ByVal value As String)
            _OSAuthent = value
        End Set
    End Property
    ''' <summary>
    ''' Becomes the language= part of the connection string built in Cargar.
    ''' </summary>
    Property Language() As String
        Get
            Return _Language
        End Get
        Set(ByVal value As String)
            _Language = value
        End Set
    End Property
    Property Empresa() As String
        Get
            Return _Empresa
        End Get
        Set(ByVal value As String)
            _Empresa = value
        End Set
    End Property
    Property ListaCompras() As String
        Get
            Return _ListaCompras
        End Get
        Set(ByVal value As String)
            _ListaCompras = value
        End Set
    End Property
    Property MesesEstimacion() As Integer
        Get
            Return _MesesEstimacion
        End Get
        Set(ByVal value As Integer)
            _MesesEstimacion = value
        End Set
    End Property
    Property MesesMuestra() As Integer
        Get
            Return _MesesMuestra
        End Get
        Set(ByVal value As Integer)
            _MesesMuestra = value
        End Set
    End Property

    Property Sucursal() As String
        Get
            Return _Sucursal
        End Get
        Set(ByVal value As String)
            _Sucursal = value
        End Set
    End Property

    ''' <summary>
    ''' The SobreStock sample count, kept apart from MesesMuestra; it is stored under MesesMuestra
    ''' in the active layout and under MesesMuestra1 in profiles.
    ''' </summary>
    Property MesesMuestra1() As Integer
        Get
            Return _MesesMuestra1
        End Get
        Set(ByVal value As Integer)
            _MesesMuestra1 = value
        End Set
    End Property
    Property MesesFiltro() As Integer
        Get
            Return _MesesFiltro
        End Get
        Set(ByVal value As Integer)
            _MesesFiltro = value
        End Set
    End Property

    ''' <summary>
    ''' Stored under the ListaCompras section in the active layout and written as decimal text by
    ''' both save methods.
    ''' </summary>
    Property MuestraGuias() As Integer
        Get
            Return _MuestraGuias
        End Get
        Set(ByVal value As Integer)
            _MuestraGuias = value
        End Set
    End Property
    Property MuestraFacturas() As Integer
        Get
            Return _MuestraFacturas
        End Get
        Set(ByVal value As Integer)
            _MuestraFacturas = value
        End Set
    End Property

End Class
