''' <summary>
''' Lets the user delete grid rows only after an OK/Cancel prompt. Cancel keeps the row. A confirmed
''' deletion also removes the Memoria entry keyed by that row's Codigo cell.
''' </summary>
Public Class FrmMostrarMemoria

    Private Sub DataGridView1_UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        Dim strMsg As String = "Seguro de querer eliminar este artículo de la memoria?"
        If MsgBox(strMsg, vbQuestion + vbOKCancel, "Editar Memoria") = vbCancel Then
            e.Cancel = True
            Exit Sub
        End If
        Memoria.Remove(e.Row.Cells("Codigo").Value)
    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click
        Me.Close()
    End Sub
End Class
