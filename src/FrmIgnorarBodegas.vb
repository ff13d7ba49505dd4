''' <summary>
''' Lets the user choose which warehouses to ignore. On load, it lists every warehouse with its
''' branch name and pre-checks those whose code is in the comma-separated IgnorarBodegas setting.
''' Accept rebuilds that setting and the shared BodegasIgnoradas list from the checked rows; Cancel
''' closes without saving.
''' </summary>
Public Class FrmIgnorarBodegas

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub FrmIgnorarBodegas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim clsTBodega As clsTablaTABBO
        Dim clsTSucursal As clsTablaTABSU
        Dim lvwItem As ListViewItem
        Dim lvwSubitem As ListViewItem.ListViewSubItem
        Dim cSql As String
        clsTBodega = New clsTablaTABBO
        clsTBodega.ConnectionString = sConexion
        clsTSucursal = New clsTablaTABSU
        clsTSucursal.ConnectionString = sConexion
        ' The branch table is loaded once so that each warehouse's branch name can be looked up by
        ' KOSU inside the loop.
        cSql = "SELECT KOSU,NOKOSU FROM TABSU"
        clsTSucursal.EjecutaQry(cSql)
        clsTBodega.RecargaDatosTabla()
        clsTBodega.MoveFirst()
        Do While Not clsTBodega.EOF
            lvwItem = New ListViewItem
            lvwItem.Text = clsTBodega.NOKOBO.Trim
            lvwItem.Tag = clsTBodega.KOBO.Trim
            ' Prefixing "" turns a Nothing setting into an empty string; "B1,B3" splits into
            ' {"B1","B3"}, so B3 is checked and B2 is not.
            lvwItem.Checked = Array.IndexOf(("" & My.Settings.IgnorarBodegas).Split(","c), clsTBodega.KOBO.Trim) >= 0
            clsTSucursal.Buscar(clsTBodega.KOSU.Trim, "KOSU")
            lvwSubitem = lvwItem.SubItems.Add(clsTSucursal.NOKOSU.Trim)
            lvwSubitem.Tag = clsTSucursal.KOSU.Trim
            ListView1.Items.Add(lvwItem)
            clsTBodega.MoveNext()
        Loop

    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Dim cTxt As String = ""
        Dim cComa As String = ""
        Dim lvwItem As ListViewItem

        ' Clearing first ensures that unchecked warehouses drop out of the shared list.
        BodegasIgnoradas.Clear()
        For Each lvwItem In ListView1.CheckedItems
            ' cComa is empty for the first item, so checking B1 and B3 yields "B1,B3", and
            ' checking none yields an empty string.
            cTxt += cComa + lvwItem.Tag
            BodegasIgnoradas.Add(lvwItem.Tag)
            cComa = ","
        Next
        My.Settings.IgnorarBodegas = cTxt
        My.Settings.Save()
        Me.Close()
    End Sub
End Class
