''' <summary>
''' Lets the user pick a name from ListBox1. Accepting looks up the TABBO row whose NOKOBO matches
''' that name and returns its trimmed KOBO in Tag with DialogResult OK, while cancelling returns
''' Cancel.
''' </summary>
Public Class FrmSeleccionBodega
    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ' With no selection, this returns without setting a result or Tag.
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK

        With New clsTablaTABBO
            .ConnectionString = sConexion
            ' Single quotes are doubled so a name like O'Brien stays inside the SQL literal as
            ' O''Brien.
            .EjecutaQry("SELECT * FROM TABBO WHERE NOKOBO='" + Replace(CStr(ListBox1.SelectedItem), "'", "''") + "'")
            .MoveFirst()
            Me.Tag = .KOBO.Trim
        End With
        Me.Close()

    End Sub

    Private Sub FrmSeleccionBodega_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
