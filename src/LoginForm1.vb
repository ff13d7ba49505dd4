Imports System.Windows.Forms

Public Class LoginForm1
    ''' <summary>
    ''' Counts failed logins for this form instance and is never reset, so the form closes after the
    ''' third failure.
    ''' </summary>
    Private Reintentos As Integer

    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        Me.Close()
    End Sub

    Private Sub Cancel_Click(sender As System.Object, e As System.EventArgs) Handles Cancel.Click
        ' Replacing the shared Usuario with a new ClsUsuario discards whatever an earlier Login
        ' loaded into it before the form closes.
        Usuario = New ClsUsuario
        Me.Close()
    End Sub

    Private Sub PasswordTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles PasswordTextBox.TextChanged
        Dim nError As Integer
        Dim sPassword As String
        Dim oModalidadUsuario As ClsModalidadUsuario

        ' Login runs as soon as exactly five characters are typed, which StringPassword needs
        ' because it reads indexes 0 to 4. Clearing the box after a failure fires this handler
        ' again with length 0, which does nothing.
        If PasswordTextBox.Text.Length = 5 Then
            sPassword = StringPassword(PasswordTextBox.Text)
            CmbModalidades.Items.Clear()
            nError = Usuario.Login(sPassword)
            ' Only a -1 from Login is treated as a rejected password; any other value counts as
            ' success.
            If nError = -1 Then
                Reintentos = Reintentos + 1
                MsgBox("Clave desconocida por el sistema", MsgBoxStyle.Exclamation)
                PasswordTextBox.Text = ""
            Else
                UsernameLabel.Text = "Bienvenido " & Usuario.Nombre
                UsernameLabel.Visible = True
                For Each oModalidadUsuario In Usuario.Modalidades
                    CmbModalidades.Items.Add(oModalidadUsuario.Modalidad)
                Next
                CmbModalidades.Text = Usuario.Modalidad
                CmbModalidades.Focus()
            End If

            If Reintentos > 2 Then
                Me.Close()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Each of the five character codes gets its own offset, four of them are also multiplied, and
    ''' the decimal results are joined. For "AAAAA" (code 65) the parts are 17290, 15296, 34614,
    ''' 19328 and 33250, giving "1729015296346141932833250".
    ''' </summary>
    Private Function StringPassword(sUsuario As String) As String
        'STR(ASC(MID(TRIM(TUserName),1,1))+17225)+;
        'STR(ASC(MID(TRIM(TUserName),2,1))+1847)*8)+;
        'STR(ASC(MID(TRIM(TUserName),3,1))+1217)*27)+;
        'STR(ASC(MID(TRIM(TUserName),4,1))+237)*64)+;
        'STR(ASC(MID(TRIM(TUserName),5,1))+201)*125)+

        Dim vLetra As Integer = Asc(sUsuario(0))
        Dim vLetra2 As Integer = Asc(sUsuario(1))
        Dim vLetra3 As Integer = Asc(sUsuario(2))
        Dim vLetra4 As Integer = Asc(sUsuario(3))
        Dim vLetra5 As Integer = Asc(sUsuario(4))

        vLetra = vLetra + 17225
        vLetra2 = vLetra2 + 1847
        vLetra2 = vLetra2 * 8

        vLetra3 = vLetra3 + 1217
        vLetra3 = vLetra3 * 27

        vLetra4 = vLetra4 + 237
        vLetra4 = vLetra4 * 64

        vLetra5 = vLetra5 + 201
        vLetra5 = vLetra5 * 125

        Dim sPasString As String
        sPasString = vLetra.ToString & vLetra2.ToString & vLetra3.ToString & vLetra4.ToString & vLetra5.ToString

        Return sPasString
    End Function

End Class
