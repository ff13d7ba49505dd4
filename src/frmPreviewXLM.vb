' Loads a purchase-order XML file into the list view, pairing each "detalle" line's code with a
' KOPR value from the TABCODAL table, then writes the rows as a semicolon-separated CSV into the
' folder held in sCarpetacsv. The load handler sets fTrabajo and the window title, and the
' generate handler reads both back, so a load must come first. After a load, btnGenerar stays
' disabled while any code has no match. On form load, cSucursales is filled from TABSU plus codes
' read from the INI file named by sArcConf.
Imports System.Xml
Imports System.IO
Imports System.Text
Public Class frmPreviewXLM
    ''' <summary>
    ''' Set to True when any line's code is not found in TABCODAL, and this blocks CSV generation.
    ''' </summary>
    Dim faltaCodigo As Boolean = False
    ''' <summary>
    ''' Starts as the current time and is replaced on each load by a value read from the XML. Only
    ''' its date part reaches the CSV.
    ''' </summary>
    Dim fTrabajo As Date = Now
    ''' <summary>
    ''' Keyed by the trimmed branch code, so Add throws if TABSU returns two rows with the same
    ''' code.
    ''' </summary>
    Dim cSucursales As New Collection

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargarOC.Click
        Dim cTABCODAL As New clsTablaTABCODAL
        Dim dtCOnversiones As DataTable
        Dim objXMLDocument As New XmlDocument
        Dim child As XmlNodeList
        Dim node As XmlNode
        Dim sArchivo As String = ""
        Dim k As Integer = 0
        Dim dlgAbrir As OpenFileDialog
        Dim result As MsgBoxResult
        Dim lItemListView As ListViewItem
        Dim cTABKOPRDO As New clsTablaKASIEDO
        Dim cDDO As New clsTablaKASIDDO
        Dim sNombreOc As String

        dlgAbrir = New OpenFileDialog
        ' The spreadsheet is read before the dialog opens, so a failure there ends the click
        ' before any file is chosen.
        dtCOnversiones = CargaTablaEquivalencias()
        dlgAbrir.Title = "Procesar Orden de Compra Ixlero"
        dlgAbrir.Filter = "Orden de Compra (*.xml)|*.xml|Todos los archivos|*.*"
        dlgAbrir.Multiselect = False
        dlgAbrir.CheckFileExists = True
        result = dlgAbrir.ShowDialog(Me)
        ' ShowDialog returns a DialogResult, and Cancel has the value 2 in both that enum and
        ' MsgBoxResult, so this comparison holds.
        If result = MsgBoxResult.Cancel Then
            Return
        Else
            Me.Cursor = Cursors.WaitCursor

            sArchivo = dlgAbrir.FileName
            sNombreOc = LibreriasRO.SoloArchivo(sArchivo)
            sNombreOc = LibreriasRO.SoloNombreArchivo(sNombreOc)

            ' Drops the first three characters of the bare file name, so "oc_12345.xml" gives the
            ' title "Orden de Compra: 12345". A name shorter than three characters throws here.
            Me.Text = "Orden de Compra: " & sNombreOc.Substring(3)

            cTABCODAL.EjecutaQry("SELECT KOPRAL, KOPR, NOKOPRAL FROM TABCODAL")
            Me.faltaCodigo = False
            objXMLDocument.Load(sArchivo)
            ' Index 1 skips the document's first child, so the file must have one node, such as
            ' the XML declaration, before the root element.
            child = objXMLDocument.ChildNodes(1).ChildNodes
            ' Takes the text of the seventh child of the root's first child and converts it to
            ' Date using the current culture.
            fTrabajo = objXMLDocument.ChildNodes(1).FirstChild.ChildNodes(6).FirstChild.Value
            Me.ListView1.Items.Clear()

            For Each node In child
                If node.Name = "detalle" Then
                    lItemListView = New ListViewItem
                    lItemListView.Text = node.ChildNodes(1).ChildNodes(0).Value
                    ' A return of 0 means the code was not found. On a match, the code then reads
                    ' KOPR from cTABCODAL.
                    k = cTABCODAL.Buscar(lItemListView.Text, "KOPRAL")
                    If k = 0 Then
                        lItemListView.SubItems.Add("")
                        Me.faltaCodigo = True
                    Else
                        lItemListView.SubItems.Add(cTABCODAL.KOPR)
                    End If
                    ' Column 2 comes from child 3 and is what the description menu copies. Column
                    ' 3 comes from child 4 and is read back as the quantity.
                    lItemListView.SubItems.Add(node.ChildNodes(3).ChildNodes(0).Value)
                    lItemListView.SubItems.Add(node.ChildNodes(4).ChildNodes(0).Value)
                    lItemListView.SubItems.Add(node.ChildNodes(5).ChildNodes(0).Value)
                    ' Unit price is child 7 divided by child 4. For example, 1500 over 3 gives
                    ' 500, shown with two decimals and digit grouping in the current culture. A
                    ' quantity of 0 gives an infinite double rather than an error.
                    lItemListView.SubItems.Add(FormatNumber(Double.Parse(node.ChildNodes(7).ChildNodes(0).Value, System.Globalization.CultureInfo.InvariantCulture) / Double.Parse(node.ChildNodes(4).ChildNodes(0).Value, System.Globalization.CultureInfo.InvariantCulture), 2, TriState.True))

                    Me.ListView1.Items.Add(lItemListView)

                End If
            Next
            If Me.faltaCodigo Then
                Me.btnGenerar.Enabled = False
            Else
                Me.btnGenerar.Enabled = True
            End If
            Me.Cursor = Cursors.Default
        End If

    End Sub
    
    Private Sub btnArcCarga_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerar.Click
        Dim sSucursal As String = ""
        Dim nCantidad As Double = 0
        Dim nPrecio As Double = 0
        Dim sArchivo As String
        Dim ArchivoSalida As System.IO.StreamWriter
        Dim dlg As SaveFileDialog
        Dim lItemListView As ListViewItem
        Dim sStrSQL As String = ""
        ' Builds yyyyMMdd with zero-padded month and day, so month 3 becomes "03".
        Dim sFecha As String = fTrabajo.Year & Format(fTrabajo.Month, "00") & Format(fTrabajo.Day, "00")
        Dim CadenaCSV As String = ""
        Dim lLineaCont As Integer
        lLineaCont = 1
        dlg = New SaveFileDialog
        dlg.Title = "Ubicacion del archivo"
        ' InStr is 1-based while Substring is 0-based, so adding 1 skips both the colon and the
        ' following space. The title "Orden de Compra: 12345" gives "oc_12345.csv".
        sArchivo = sCarpetacsv & "\oc_" & Me.Text.Substring(InStr(Me.Text, ":") + 1) & ".csv"
        If FileIO.FileSystem.FileExists(sArchivo) Then
            FileIO.FileSystem.DeleteFile(sArchivo)
        End If
        ' Passing False overwrites any existing file. UTF8Encoding created without arguments
        ' writes no byte-order mark.
        ArchivoSalida = FileIO.FileSystem.OpenTextFileWriter(sArchivo, False, New UTF8Encoding())
        For Each lItemListView In Me.ListView1.Items
            sSucursal = lItemListView.SubItems(1).Text
            ' A blank code means the line had no match in TABCODAL, and a fixed code is written in
            ' its place.
            If sSucursal.Trim = "" Then
                sSucursal = "FIRW100400250"
            End If

            nCantidad = Double.Parse(lItemListView.SubItems(3).Text, System.Globalization.CultureInfo.InvariantCulture)
            ' Implicit conversion parses with the current culture, matching the culture
            ' FormatNumber used to produce the text.
            nPrecio = lItemListView.SubItems(5).Text
            ' Each line has the fields: code, quantity twice, 1, three spaces, price, date,
            ' followed by a trailing semicolon.
            sStrSQL = String.Concat(sSucursal, ";", CorrigeDecimal(nCantidad), ";", CorrigeDecimal(nCantidad), ";1;   ;", CorrigeDecimal(nPrecio), ";", sFecha, ";")
            ArchivoSalida.WriteLine(sStrSQL)
        Next
        ArchivoSalida.Close()
        ' Clearing the list and disabling the button means another file must be loaded before
        ' generating again.
        Me.ListView1.Items.Clear()
        Me.btnGenerar.Enabled = False

    End Sub

    Private Sub btnSeleccionarCarpeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeleccionarCarpeta.Click
        Dim foldBrowDial As New FolderBrowserDialog
        Dim resOp As DialogResult
        Dim cINI As cIniArray
        resOp = foldBrowDial.ShowDialog()
        If resOp = DialogResult.Cancel Then
            Return
        Else
            ' Updates the folder used by the next CSV write and saves it under General/CarpetaCsv.
            sCarpetacsv = foldBrowDial.SelectedPath
            cINI = New cIniArray
            cINI.IniWrite(sArcConf, "General", "CarpetaCsv", sCarpetacsv)

        End If

    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ListView1.ContextMenuStrip = Me.ContextMenuStrip1
            ListView1.ContextMenuStrip.Show()
        End If
    End Sub

    Private Sub CopiarCódigoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiarCódigoToolStripMenuItem.Click
        If Me.ListView1.SelectedItems.Count = 0 Then
            Return
        End If
        Clipboard.Clear()
        ' Copies column 0, the code as it appears in the XML, from the first selected row.
        Clipboard.SetText(Me.ListView1.SelectedItems(0).Text)
    End Sub

    Private Sub CopiarDescripciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiarDescripciónToolStripMenuItem.Click
        If Me.ListView1.SelectedItems.Count = 0 Then
            Return
        End If
        Clipboard.Clear()
        Clipboard.SetText(Me.ListView1.SelectedItems(0).SubItems(2).Text)
    End Sub

    Private Sub frmPreviewXLM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Inicializa()

    End Sub
    Private Sub Inicializa()
        Dim cINI As New cIniArray
        Dim cTABSU As clsTablaTABSU

        ' Clearing first lets Inicializa run again without duplicate-key errors in the collection.
        cSucursales.Clear()
        cTABSU = New clsTablaTABSU
        cTABSU.RecargaDatosTabla()
        cTABSU.MoveFirst()
        Do Until cTABSU.EOF
            Dim cInfo As _InfoSucursales

            cInfo = New _InfoSucursales
            cInfo.Codigo = cTABSU.KOSU.Trim
            cInfo.Nombre = cTABSU.NOKOSU.Trim
            ' The branch's code is read from the INI section "Sucursales" keyed by branch code,
            ' and is empty when absent.
            cInfo.CodigoIxlero = cINI.IniGet(sArcConf, "Sucursales", cTABSU.KOSU.Trim, "")
            cSucursales.Add(cInfo, cInfo.Codigo)

            cTABSU.MoveNext()
        Loop
    End Sub

    Private Function CargaTablaEquivalencias() As System.Data.DataTable
        Dim cIni As New cIniArray


        Dim strConexion As String = cIni.IniGet(sArcConf, "General", "Conversiones", "")
        Dim cnnConversiones As New System.Data.OleDb.OleDbConnection
        Dim cmmConversiones As New System.Data.OleDb.OleDbCommand
        Dim dtaConversiones As New System.Data.OleDb.OleDbDataAdapter
        Dim dtsConversiones As New System.Data.DataSet
        Dim dtNuevo As DataTable

        ' The Jet provider with "Excel 8.0" opens the workbook whose path is stored under
        ' General/Conversiones.
        cnnConversiones.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strConexion & ";Extended Properties=Excel 8.0;"
        cnnConversiones.Open()
        Try
            cmmConversiones.CommandText = "SELECT * FROM [Hoja1$]"
            cmmConversiones.Connection = cnnConversiones
            dtaConversiones.SelectCommand = cmmConversiones
            dtaConversiones.Fill(dtsConversiones, "Conversiones")
        Finally
            ' The connection closes even if Fill throws.
            cnnConversiones.Close()
        End Try

        dtNuevo = dtsConversiones.Tables(0)
        ' Checks only the first row's "ixlero" column and only warns; the table is returned either
        ' way. An empty sheet makes Rows(0) throw.
        If IsDBNull(dtNuevo.Rows(0).Item("ixlero")) Then
            MsgBox("Asegurese que la primera linea de datos tenga valores numericos en el campo Random y Ixlero")
        End If

        Return dtNuevo

    End Function


End Class
