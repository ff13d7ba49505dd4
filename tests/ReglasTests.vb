Imports System.IO

''' <summary>Reglas de los módulos que los trabajos usan, sin base de datos.</summary>
Public Class ReglasTests

    <Fact>
    Public Sub IniArray_SeccionesYClavesSinMayusculas_DefectoYBorrado()
        Dim ini As New cIniArray
        ' The file sits in a fresh random folder that does not exist yet, so the first read
        ' happens with no file on disk.
        Dim archivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"), "c.ini")
        ' With no file, the read is expected to return an empty string, not the single-space
        ' default it was given.
        Assert.Equal("", ini.IniGet(archivo, "General", "Empresa", " "))
        ini.IniWrite(archivo, "General", "Empresa", "01")
        ini.IniWrite(archivo, "Otra", "Clave", "x")
        ini.IniWrite(archivo, "GENERAL", "empresa", "02")
        Assert.Equal("02", ini.IniGet(archivo, "general", "EMPRESA", "01"))
        ' The section is removed by a lowercase name; the "Otra" section must survive, and the key
        ' then falls back to its default.
        ini.IniDeleteSection(archivo, "general")
        Assert.Equal("01", ini.IniGet(archivo, "General", "Empresa", "01"))
        Assert.Equal("x", ini.IniGet(archivo, "Otra", "Clave", ""))
    End Sub

    <Fact>
    Public Sub Configuracion_GuardarYCargar_CifraYDevuelveLosValores()
        ' sArcConf is shared state that Guardar and Cargar use; a unique name keeps runs from
        ' touching each other's files.
        sArcConf = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".ini")
        Dim oConf As New ClsConfiguracion With {.Server = "127.0.0.1", .Port = 14330, .User_Name = "sa",
            .Password = "secreta", .Database = "ERP", .Language = "Español", .OSAuthent = "No", .IgnorarBodegas = "", .Bodegas = ""}
        oConf.Guardar("Casa Matriz")
        ' The saved file must not hold the password as plain text.
        Assert.DoesNotContain("secreta", File.ReadAllText(sArcConf))
        Dim oLeida As New ClsConfiguracion
        oLeida.Cargar("Casa Matriz")
        Assert.Equal("secreta", oLeida.Password)
        Assert.Equal(14330, oLeida.Port)
        Assert.Equal("uid=sa;pwd=secreta;database=ERP;language=Español;address=127.0.0.1,14330;", oLeida.StringConexion)
        Assert.Equal("texto", Desencriptar(Encriptar("texto", sKey, ClaveEncripto64), sKey, ClaveEncripto64))
    End Sub

    <Fact>
    Public Sub Numeros_CerosIzquierdaYDocumentoRandom()
        ' Output is always ten characters; "oc45" keeps its letters, now uppercase, in front of
        ' "00000045".
        Assert.Equal("0000000123", CorrigeNDocumentoRandom("123"))
        Assert.Equal("OC00000045", CorrigeNDocumentoRandom("oc45"))
        Assert.Equal("0000004567", Ceros_Izquierda("4567", 10))
        Assert.Equal("4567", RemueveCerosIzquierda(Ceros_Izquierda("4567", 10)))
    End Sub

    <Fact>
    Public Sub UltDiaMes_BisiestoYFinDeAno()
        Assert.Equal(29, UltDiaMes(2, 2024))
        Assert.Equal(28, UltDiaMes(2, 2023))
        Assert.Equal(30, UltDiaMes(4, 2025))
        Assert.Equal(31, UltDiaMes(12, 2025))
    End Sub

    <Fact>
    Public Sub CalculaMedia_DescuentaQuiebreYCaeATreintaDias()
        Dim oItem As New clsItemListado With {.DiasQuiebre = 10}
        ' Index 9 lies outside the three-month window, so its 999 must not affect the mean.
        oItem.Ventas(12) = 200 : oItem.Ventas(11) = 200 : oItem.Ventas(10) = 200 : oItem.Ventas(9) = 999
        oItem.CalculaMedia(3)
        Assert.Equal(296.47, Math.Round(oItem.Media, 2))
        oItem.DiasQuiebre = 100
        ' Stockout days above the period give 600, the plain sum of the three months.
        oItem.CalculaMedia(3)
        Assert.Equal(600, oItem.Media)
    End Sub

End Class
