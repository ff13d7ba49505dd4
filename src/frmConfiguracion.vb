''' <summary>
''' Lets the user view and edit the saved database server entries, the active company, the purchase
''' price list and the conversions workbook path, all stored in the INI file named by sArcConf.
''' Inicializa, run on load, fills the three private collections and their combo boxes, so that each
''' combo's visible text works as the key to its collection. Selecting a server copies its stored
''' values into the text boxes. Accepting runs EstableceValores, which writes the selection back to
''' the INI file, updates the shared ConexionInfo and rebuilds sConexion. The other buttons add or
''' delete servers, test a connection, copy the local data file, or open related dialogs.
''' </summary>
Public Class frmConfiguracion

    ''' <summary>
    ''' Server entries of type _ConexionInfo, keyed by Descripcion, which is also the text shown in
    ''' cmbServidores; a duplicate description makes Collection.Add throw.
    ''' </summary>
    Private cServidores As New Collection
    ''' <summary>
    ''' Company items keyed by RAZON, the text shown in cmbEmpresa; each item's Texto holds the
    ''' EMPRESA code that is saved.
    ''' </summary>
    Private cEmpresas As New Collection
    ''' <summary>
    ''' Price list items keyed by their display text, e.g. "TABPP01 - name"; Texto holds only the
    ''' table name, e.g. "TABPP01".
    ''' </summary>
    Private cListasPrecios As New Collection

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub frmConfiguracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Inicializa()
    End Sub

    Private Sub Inicializa()
        Dim sServer As String, iCantidad As Integer, I As Integer, iSeleccion As Integer
        Dim cConfig As New cIniArray
        Dim sConfGeneral As String
        Dim oTabla As clsTablaTABPP
        ' Cantidad sets how many numbered entries are read, so higher numbered keys left over
        ' after a deletion are ignored.
        iCantidad = CInt(cConfig.IniGet(ModuloGeneral.sArcConf, "Servidores", "Cantidad", "0"))
        I = 0
        sServer = ConexionInfo.Server
        iSeleccion = -1
        cmbServidores.Items.Clear()
        cServidores.Clear()
        For I = 0 To iCantidad - 1
            Dim sConfig As String
            ' The stored value is used as the section name exactly as read, without decrypting;
            ' EstableceValores names each server section with the encrypted description, so the
            ' two agree.
            sConfig = cConfig.IniGet(sArcConf, "Servidores", (I + 1).ToString, " ")
            Dim objInfo As New _ConexionInfo
            objInfo.Descripcion = Desencriptar(cConfig.IniGet(sArcConf, sConfig, "Descripcion", " "), sKey, ClaveEncripto64)
            objInfo.Server = Desencriptar(cConfig.IniGet(sArcConf, sConfig, "Server", " "), sKey, ClaveEncripto64)
            ' CInt throws if the decrypted port text is not numeric.
            objInfo.Puerto = CInt(Desencriptar(cConfig.IniGet(sArcConf, sConfig, "Port", "0"), sKey, ClaveEncripto64))
            objInfo.Database = Desencriptar(cConfig.IniGet(sArcConf, sConfig, "Database", " "), sKey, ClaveEncripto64)
            objInfo.User_Name = Desencriptar(cConfig.IniGet(sArcConf, sConfig, "User_Name", " "), sKey, ClaveEncripto64)
            objInfo.Password = Desencriptar(cConfig.IniGet(sArcConf, sConfig, "Password", " "), sKey, ClaveEncripto64)
            objInfo.Language = cConfig.IniGet(sArcConf, sConfig, "Language", "Español")
            objInfo.OSAuthent = cConfig.IniGet(sArcConf, sConfig, "OSAuthent", "No")
            cServidores.Add(objInfo, objInfo.Descripcion)
            cmbServidores.Items.Add(objInfo.Descripcion)
            ' The server loaded at startup is matched by address, and the last matching entry
            ' wins; with no match the index stays -1 and the combo shows nothing.
            If sServer = objInfo.Server Then
                iSeleccion = I
            End If
        Next
        ' Setting the index raises SelectedIndexChanged, which fills the text boxes from the
        ' chosen entry.
        cmbServidores.SelectedIndex = iSeleccion
        Dim oEmpresa As New clsTablaCONFIGP
        oEmpresa.RecargaDatosTabla()
        oEmpresa.MoveFirst()
        ' Company code from the INI file, "01" when absent, used below to pick the default
        ' company.
        sConfGeneral = cConfig.IniGet(sArcConf, "General", "Empresa", "01")
        txtConversiones.Text = cConfig.IniGet(sArcConf, "General", "Conversiones", "")
        ' Defaults to the first company when no EMPRESA code matches.
        iSeleccion = 0
        cmbEmpresa.Items.Clear()
        cEmpresas.Clear()
        ' The table cursor advances once per pass, so this loop relies on Count matching the rows
        ' that MoveFirst and MoveNext walk through.
        For I = 0 To oEmpresa.Count - 1
            Dim oItem As New clsItemCombo
            oItem.Texto = oEmpresa.EMPRESA
            oItem.Indice = I
            oItem.Extendido = oEmpresa.RAZON
            cEmpresas.Add(oItem, oItem.Extendido)
            cmbEmpresa.Items.Add(oItem.Extendido)
            If oEmpresa.EMPRESA = sConfGeneral Then
                iSeleccion = I
            End If
            oEmpresa.MoveNext()
        Next
        ' Assigning index 0 to an empty combo throws; the exception is swallowed, so an empty
        ' company table just leaves nothing selected.
        Try
            cmbEmpresa.SelectedIndex = iSeleccion
        Catch ex As Exception

        End Try

        oTabla = New clsTablaTABPP
        oTabla.EjecutaQry("SELECT KOLT, NOKOLT FROM TABPP")
        oTabla.MoveFirst()
        iSeleccion = 0
        I = 0
        cmbTablas.Items.Clear()
        cListasPrecios.Clear()
        Do While Not oTabla.EOF
            ' TablaCompras holds a full table name such as "TABPP01", so the prefix is added to
            ' KOLT before comparing.
            If TablaCompras = "TABPP" & oTabla.KOLT Then
                iSeleccion = I
            End If

            Dim oItem As New clsItemCombo
            oItem.Texto = "TABPP" & oTabla.KOLT
            oItem.Indice = I
            oItem.Extendido = "TABPP" & oTabla.KOLT & " - " & oTabla.NOKOLT
            cListasPrecios.Add(oItem, oItem.Extendido)

            cmbTablas.Items.Add("TABPP" & oTabla.KOLT & " - " & oTabla.NOKOLT)

            I = I + 1
            oTabla.MoveNext()
        Loop
        Try
            cmbTablas.SelectedIndex = iSeleccion
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Looks the entry up by the combo's text, which is the Descripcion key; a text with no
    ''' matching key makes Item throw.
    ''' </summary>
    Private Sub MuestraValoresSeleccionados()
        Dim objInfo As _ConexionInfo
        objInfo = cServidores.Item(cmbServidores.Text)
        txtDireccion.Text = objInfo.Server
        txtPort.Text = objInfo.Puerto
        txtUsuario.Text = objInfo.User_Name
        txtPass.Text = objInfo.Password
        txtBaseDatos.Text = objInfo.Database
    End Sub

    Private Sub cmbServidores_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServidores.SelectedIndexChanged
        If cmbServidores.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' Interno is raised by btnNueva_Click while it selects a new entry that is not yet in
        ' cServidores, which skips the lookup that would fail.
        If Interno Then
            Exit Sub
        End If
        MuestraValoresSeleccionados()
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Call EstableceValores()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the server selected now is saved from the text boxes; other servers keep whatever their
    ''' sections already hold.
    ''' </summary>
    Private Sub EstableceValores()
        Dim cConfig As New cIniArray, sConfig As String
        Dim objInfo As _ConexionInfo
        Dim objEmpresa As Object, objLista As Object
        sConfig = ""
        Dim I As Integer
        I = 1
        ' The count and the numbered index are rewritten in collection order, so the numbering is
        ' compacted each time.
        cConfig.IniWrite(sArcConf, "Servidores", "Cantidad", cServidores.Count.ToString)
        For Each objInfo In cServidores
            cConfig.IniWrite(sArcConf, "Servidores", I.ToString, Encriptar(objInfo.Descripcion, sKey, ClaveEncripto64))
            I = I + 1
        Next
        ' The section name is the encrypted description, which is why Inicializa can use the
        ' stored index value directly.
        sConfig = Encriptar(cmbServidores.Text, sKey, ClaveEncripto64)
        cConfig.IniWrite(sArcConf, sConfig, "Descripcion", Encriptar(cmbServidores.Text, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "Server", Encriptar(txtDireccion.Text, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "Port", Encriptar(txtPort.Text.ToString, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "User_Name", Encriptar(txtUsuario.Text, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "Password", Encriptar(txtPass.Text, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "Database", Encriptar(txtBaseDatos.Text, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "OSAuthent", "No")
        cConfig.IniWrite(sArcConf, sConfig, "Language", "Español")
        ' Language is not taken from the form, so ConexionInfo keeps its current language.
        ConexionInfo.User_Name = txtUsuario.Text
        ConexionInfo.Server = txtDireccion.Text
        ConexionInfo.Database = txtBaseDatos.Text
        ' CInt throws when the port box is empty or not numeric, so the port must hold a number
        ' before accepting.
        ConexionInfo.Puerto = CInt(txtPort.Text)
        ConexionInfo.User_Name = txtUsuario.Text
        ConexionInfo.Password = txtPass.Text
        ' The "Conexion" section keeps the server currently in use, apart from the list of stored
        ' servers.
        sConfig = "Conexion"
        cConfig.IniWrite(sArcConf, sConfig, "Servidor", Encriptar(cmbServidores.Text, sKey, ClaveEncripto64))

        cConfig.IniWrite(sArcConf, sConfig, "Server", Encriptar(ConexionInfo.Server, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "Port", Encriptar(CStr(ConexionInfo.Puerto), sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "User_Name", Encriptar(ConexionInfo.User_Name, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "Password", Encriptar(ConexionInfo.Password, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "Database", Encriptar(ConexionInfo.Database, sKey, ClaveEncripto64))
        cConfig.IniWrite(sArcConf, sConfig, "OSAuthent", "No")
        cConfig.IniWrite(sArcConf, sConfig, "Language", "Español")
        ' Port 0 means no port in the address: server "srv" gives "address=srv;", while port 1433
        ' gives "address=srv,1433;".
        If ConexionInfo.Puerto = 0 Then
            sConexion = "uid=" & ConexionInfo.User_Name & ";pwd=" & ConexionInfo.Password &
                    ";database=" & ConexionInfo.Database & ";language=" & ConexionInfo.Language &
                    ";address=" & ConexionInfo.Server & ";"
        Else
            sConexion = "uid=" & ConexionInfo.User_Name & ";pwd=" & ConexionInfo.Password &
                    ";database=" & ConexionInfo.Database & ";language=" & ConexionInfo.Language &
                    ";address=" & ConexionInfo.Server & "," & ConexionInfo.Puerto.ToString & ";"
        End If

        ' Both lookups use the visible combo text as the key, and a combo with nothing selected
        ' makes Item throw; the late bound .texto then reads the code or table name to save.
        objEmpresa = cEmpresas.Item(cmbEmpresa.Text)
        objLista = cListasPrecios.Item(cmbTablas.Text)
        Empresa = objEmpresa.texto
        TablaCompras = objLista.texto
        cConfig.IniWrite(sArcConf, "General", "Empresa", objEmpresa.texto)
        cConfig.IniWrite(sArcConf, "General", "ListaCompras", objLista.texto)
        ' The path is stored as plain text, unlike the server values.
        cConfig.IniWrite(sArcConf, "General", "Conversiones", txtConversiones.Text)
    End Sub

    Private Sub btnNueva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNueva.Click
        Dim sNuevo As String, iIndex As Integer
        ' InputBox returns an empty string on cancel, so a cancel and a blank name both end here.
        sNuevo = InputBox("Introduzca el nombre del nuevo servidor", "Nuevo Servidor")
        If sNuevo.Trim = "" Then Exit Sub
        ' The entry is added to the combo before it is in cServidores, so the selection below runs
        ' with Interno raised to skip the display lookup.
        iIndex = cmbServidores.Items.Add(sNuevo)
        Interno = True
        cmbServidores.SelectedIndex = iIndex
        Interno = False
        Dim objInfo As New _ConexionInfo
        objInfo.Descripcion = sNuevo
        cServidores.Add(objInfo, sNuevo)
        txtDireccion.Text = ""
        ' Port "0" leaves the port out of the connection string that is built from this entry.
        txtPort.Text = "0"
        txtUsuario.Text = ""
        txtPass.Text = ""
        txtBaseDatos.Text = ""
    End Sub

    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        Dim objInfo As _ConexionInfo, cConfig As New cIniArray, sSeccion As String
        Dim I As Integer, iSeleccion As Integer
        If MessageBox.Show("¿Está seguro de querer eliminar esta información?", "Eliminar Servidor", _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
            Exit Sub
        End If
        sSeccion = cmbServidores.Text
        ' Removal uses the description as the key, matching how Inicializa added the entry.
        cServidores.Remove(cmbServidores.Text)
        iSeleccion = cmbServidores.SelectedIndex
        cmbServidores.Items.RemoveAt(iSeleccion)
        ' The deleted section has the encrypted description as its name, matching the naming in
        ' EstableceValores.
        cConfig.IniDeleteSection(sArcConf, Encriptar(sSeccion, sKey, ClaveEncripto64))
        I = 0
        ' The index is rewritten from 1 up; an old higher number may stay in the file, but
        ' Cantidad keeps it from being read.
        cConfig.IniWrite(sArcConf, "Servidores", "Cantidad", cServidores.Count.ToString)
        For Each objInfo In cServidores
            I = I + 1
            cConfig.IniWrite(sArcConf, "Servidores", I.ToString, Encriptar(objInfo.Descripcion, sKey, ClaveEncripto64))
        Next
        ' Selecting the first remaining entry refreshes the text boxes; with none left the boxes
        ' keep the deleted server's values.
        If cmbServidores.Items.Count > 0 Then
            cmbServidores.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Tests the values as typed, without saving them, using the same string layout as sConexion
    ''' but with the current ConexionInfo language.
    ''' </summary>
    Private Sub btnProbarConexion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProbarConexion.Click
        Dim cn As New SqlClient.SqlConnection, sCadena As String = ""
        sCadena = "uid=" & txtUsuario.Text & ";pwd=" & txtPass.Text & ";database=" & _
                  txtBaseDatos.Text & ";language=" & ConexionInfo.Language & ";address=" & _
                  txtDireccion.Text
        ' An empty box and "0" both mean no port, so the address ends at the server name.
        If txtPort.Text = "" Or txtPort.Text.ToString = "0" Then
            sCadena = sCadena & ";"
        Else
            sCadena = sCadena & "," & txtPort.Text & ";"
        End If
        cn.ConnectionString = sCadena
        Try
            cn.Open()
            MsgBox("Prueba de conexión satisfactoria")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnTablaSucursales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTablaSucursales.Click
        Dim oForm As New frmTablaSucusales
        oForm.ShowDialog(Me)
    End Sub

    Private Sub btnExaminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExaminar.Click
        Dim oExaminar As New OpenFileDialog
        oExaminar.Title = "Tabla de Conversiones"
        oExaminar.Multiselect = False
        oExaminar.Filter = "Archivo Excel (*.xlsx,*.xls)|*.xls*"
        oExaminar.CheckFileExists = True
        ' The chosen path only reaches the INI file when the form is accepted.
        If oExaminar.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtConversiones.Text = oExaminar.FileName
        End If
    End Sub

    Private Sub btnConversiones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConversiones.Click
        ' The wait cursor stays on while the modal dialog is open and is reset once it closes.
        Me.Cursor = Cursors.WaitCursor
        Dim oForm As New frmConversiones
        oForm.ShowDialog(Me)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds a new, unsaved Excel workbook with a header row CODIGO, DESCRIPCION, IXLERO and
    ''' RANDOM, and then leaves Excel visible for the user to edit.
    ''' </summary>
    Private Sub GeneraTablaConversiones()
        Dim oTabla As clsTablaMAEPR, bBorrar As Boolean
        Dim oWorksheet As Microsoft.Office.Interop.Excel.Worksheet, iRenglon As Integer
        Dim objApp As Microsoft.Office.Interop.Excel.Application, sConcepto As String
        Dim oLibro As Microsoft.Office.Interop.Excel.Workbook
        bBorrar = False
        ' Answering Yes fills the sheet with products; otherwise only the header row is written.
        If MsgBox("Desea precargar el maestro de datos?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Estructura de Conversiones") = MsgBoxResult.Yes Then
            bBorrar = True
        End If
        oTabla = New clsTablaMAEPR
        objApp = New Microsoft.Office.Interop.Excel.Application
        oLibro = objApp.Workbooks.Add
        oWorksheet = oLibro.ActiveSheet
        iRenglon = 1
        sConcepto = ""
        Me.Cursor = Cursors.WaitCursor
        With oWorksheet.Range("A1")
            .Formula = "CODIGO"
            .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            .ColumnWidth = 16
            .Font.Bold = True
        End With
        With oWorksheet.Range("B1")
            .Formula = "DESCRIPCION"
            .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            .ColumnWidth = 55
            .Font.Bold = True
        End With
        With oWorksheet.Range("C1")
            .Formula = "IXLERO"
            .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            .ColumnWidth = 10.71
            .Font.Bold = True
        End With
        With oWorksheet.Range("D1")
            .Formula = "RANDOM"
            .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            .ColumnWidth = 10.71
            .Font.Bold = True
        End With
        If bBorrar Then
            ' Products whose BLOQUEAPR is C, T or X are left out, and a null value is treated as
            ' an empty string so that it passes the filter.
            Call oTabla.EjecutaQry("SELECT KOPR, NOKOPR FROM MAEPR WITH ( NOLOCK ) WHERE NOT COALESCE(BLOQUEAPR,'') IN ( 'C','T','X' )")
            oTabla.MoveFirst()
            Do While Not oTabla.EOF
                ' Data starts at row 2 below the header; for three products iRenglon ends at 4.
                iRenglon = iRenglon + 1
                With oWorksheet.Range("A" & iRenglon.ToString)
                    .Formula = oTabla.KOPR
                End With
                With oWorksheet.Range("B" & iRenglon.ToString)
                    .Formula = oTabla.NOKOPR
                End With
                oTabla.MoveNext()
            Loop
            ' Only the first data row gets 1 in the two factor columns.
            oWorksheet.Range("C2").Formula = 1
            oWorksheet.Range("D2").Formula = 1
        End If
        ' With three products this borders A1:D4; with no preload iRenglon is still 1, so only the
        ' header A1:D1 is bordered.
        oWorksheet.Range("A1:D" & iRenglon).Cells.Borders.LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
        objApp.Visible = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnImportarTablaProveedores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportarTablaProveedores.Click
        Dim oExaminar As New OpenFileDialog, oResp As DialogResult
        oExaminar.Title = "Importar Datos"
        oExaminar.Filter = "GCompra (*.mdb)|*.mdb"
        oExaminar.Multiselect = False
        oResp = oExaminar.ShowDialog(Me)
        If oResp <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' Copies the chosen .mdb file onto the local data file path held in sDatosLocales.
        Microsoft.VisualBasic.FileSystem.FileCopy(oExaminar.FileName, sDatosLocales)
    End Sub

    Private Sub btnExportarTablaProveedores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportarTablaProveedores.Click
        Dim oExaminar As New SaveFileDialog, oResp As DialogResult
        oExaminar.Title = "Exportar Datos"
        oExaminar.Filter = "GCompra (*.mdb)|*.mdb"
        oExaminar.CheckFileExists = False
        ' Suggests a default name; the chosen path may point to a file that does not yet exist.
        oExaminar.FileName = "GCompra.mdb"
        oResp = oExaminar.ShowDialog(Me)
        If oResp <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' Copies the local data file out to the chosen path, the reverse of the import.
        Microsoft.VisualBasic.FileSystem.FileCopy(sDatosLocales, oExaminar.FileName)
    End Sub

    Private Sub btnIgnorarBodegas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnorarBodegas.Click
        Dim oForm As New FrmIgnorarBodegas
        oForm.ShowDialog(Me)
    End Sub
End Class
