''' <summary>
''' A form for viewing and editing the URBANIZ value of each branch in table TABSU. On load, every
''' TABSU row is read through the global connection string sConexion and shown in the grid as a name
''' and an URBANIZ value. Accept matches each grid row to a TABSU record by its NOKOSU name, updates
''' that record's URBANIZ by its KOSU key, then closes the form. Cancel closes the form without
''' writing anything.
''' </summary>
Public Class frmTablaSucusales
    Dim oIni As New cIniArray

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Close()
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        GuardarTabla()
    End Sub

    Private Sub GuardarTabla()
        'Actualiza los datos de la Grilla en la tabla de sucursales TABSU
        Dim i As Integer
        Dim nPos As Integer
        Dim oTabla As New clsTablaTABSU()
        Dim oTablaSucursal As clsTablaSucursalesIxlero

        With oTabla
            .ConnectionString = sConexion
            oTablaSucursal = New clsTablaSucursalesIxlero
            oTablaSucursal.RecargaDatosTabla()
            .EjecutaQry("SELECT * FROM TABSU")
            For i = 0 To DataGridView1.Rows.Count - 1
                ' Saving stops at the first row whose name cell is empty, so rows after it are
                ' never written.
                If DataGridView1.Item(0, i).Value = "" Then
                    Exit For
                End If
                ' A nonzero position means the name was found, and the record's KOSU then
                ' identifies which row the UPDATE changes.
                nPos = .Buscar(DataGridView1(0, i).Value, "NOKOSU")
                If nPos <> 0 Then
                    ' Single quotes are doubled so that values containing an apostrophe stay
                    ' inside the SQL string literals.
                    .EjecutaQry("UPDATE TABSU SET URBANIZ = '" & Replace(DataGridView1.Item(1, i).Value.ToString, "'", "''") & "' WHERE KOSU = '" & Replace(.KOSU, "'", "''") & "'")
                End If
            Next i
        End With
        Close()
    End Sub

    Private Sub Inicializa()
        Dim i As Integer
        Dim oTabla As New clsTablaTABSU()

        With oTabla
            .ConnectionString = sConexion
            .EjecutaQry("SELECT * FROM TABSU")
            .MoveFirst()
            i = 0
            ' Clearing first keeps a reload from adding the same branches twice.
            DataGridView1.Rows.Clear()
            Do While Not .EOF
                ' Values are trimmed before display, so any padding stored in the table is not
                ' shown in the grid.
                DataGridView1.Rows.Add(.NOKOSU.Trim(), .URBANIZ.Trim())
                .MoveNext()
            Loop
        End With
    End Sub

    Private Sub frmTablaSucusales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Inicializa()
    End Sub
End Class
