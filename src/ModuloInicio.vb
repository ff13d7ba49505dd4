''' <summary>
''' Starts the program: it copies the active configuration into ConexionInfo and the shared globals,
''' builds sConexion from them, and opens frmConfiguracion when no server is set or the connection
''' fails. After the login it loads every MAEPR product into oBusqueda, which FrmBuscarProducto
''' filters in memory, and runs FrmPrincipal until it closes. The order matters: sConexion is built
''' before ConexionValida and the table objects use it, and nothing after the login runs without a
''' user code.
''' </summary>
Module ModuloInicio

    ''' <summary>
    ''' Arranque: configuración activa, base local, ingreso del usuario y ventana principal.
    ''' </summary>
    Public Sub Main()
        Dim oConf As New ClsConfiguracion
        Dim cConfig As New cIniArray

        Application.EnableVisualStyles()
        oConf.CargarConfActiva()
        ConexionInfo.Descripcion = oConf.Descripcion
        ConexionInfo.Server = oConf.Server
        ConexionInfo.Puerto = oConf.Port
        ConexionInfo.User_Name = oConf.User_Name
        ConexionInfo.Password = oConf.Password
        ConexionInfo.Database = oConf.Database
        ConexionInfo.Language = oConf.Language
        ConexionInfo.OSAuthent = oConf.OSAuthent
        Empresa = oConf.Empresa
        TablaCompras = oConf.ListaCompras
        sCarpetacsv = cConfig.IniGet(sArcConf, "General", "CarpetaCsv", "")
        ' A port of 0 leaves it out of the address; with server srv and port 1433 the address part
        ' becomes srv,1433.
        If ConexionInfo.Puerto = 0 Then
            sConexion = "uid=" & ConexionInfo.User_Name & ";pwd=" & ConexionInfo.Password &
                    ";database=" & ConexionInfo.Database & ";language=" & ConexionInfo.Language &
                    ";address=" & ConexionInfo.Server & ";"
        Else
            sConexion = "uid=" & ConexionInfo.User_Name & ";pwd=" & ConexionInfo.Password &
                    ";database=" & ConexionInfo.Database & ";language=" & ConexionInfo.Language &
                    ";address=" & ConexionInfo.Server & "," & ConexionInfo.Puerto.ToString & ";"
        End If
        CreaBaseDatosLocal()
        If Trim(ConexionInfo.Server) = "" OrElse Not ConexionValida() Then
            Dim oConfiguracion As New frmConfiguracion
            oConfiguracion.ShowDialog()
            ' Sin conexión la ventana no trae empresas ni listas; con la conexión ya guardada se
            ' abre otra vez para elegirlas.
            If Trim(Empresa) = "" AndAlso ConexionValida() Then
                oConfiguracion = New frmConfiguracion
                oConfiguracion.ShowDialog()
            End If
        End If

        ' Entries are split at commas and kept as written: "01,02" adds "01" and "02".
        If My.Settings.IgnorarBodegas <> "" Then BodegasIgnoradas.AddRange(Split(My.Settings.IgnorarBodegas, ","))

        Dim oLogin As New LoginForm1
        oLogin.ShowDialog()
        If Usuario.Codigo = "" Then Exit Sub

        oBusqueda = New clsTablaMAEPR
        oBusqueda.ConnectionString = sConexion
        oBusqueda.EjecutaQry("SELECT KOPR,NOKOPR,STFI1,STFI2,COALESCE(BLOQUEAPR,' ') AS BLOQUEAPR,FMPR,PFPR,HFPR,MRPR FROM MAEPR WITH (NOLOCK)")
        oCodigosAlt = New clsTablaTABCODAL
        oCodigosAlt.ConnectionString = sConexion

        Application.Run(New FrmPrincipal)
    End Sub

    ''' <summary>
    ''' True only when a connection with sConexion opens; any exception reads as false.
    ''' </summary>
    Private Function ConexionValida() As Boolean
        Dim oCon As New SqlClient.SqlConnection
        Try
            oCon.ConnectionString = sConexion
            oCon.Open()
            oCon.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
