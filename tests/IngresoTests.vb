''' <summary>El ingreso con la clave de 5 caracteres.</summary>
Public Class IngresoTests

    <Fact>
    Public Sub Login_ClaveConocida_DaBienvenidaYModalidades()
        Conecta()
        ' Usuario is global, so it is reset before each attempt to make the code check reflect
        ' only this login.
        Usuario = New ClsUsuario
        Dim oLogin = Abre(Of LoginForm1)()
        ' Typing the fifth character alone triggers the check, without any button.
        oLogin.PasswordTextBox.Text = "12345"
        Assert.Equal("Bienvenido JUAN PEREZ", oLogin.UsernameLabel.Text)
        Assert.Equal(2, oLogin.CmbModalidades.Items.Count)
        Assert.Equal("JPR", Usuario.Codigo)
        oLogin.Close()
        ' Another user gets the same stored password; login must still resolve to the first user.
        ' The Finally puts back that user's stored value.
        Sql("UPDATE TABFU SET PWFU = (SELECT PWFU FROM TABFU WHERE KOFU = 'JPR') WHERE KOFU = 'MGO'")
        Try
            Usuario = New ClsUsuario
            oLogin = Abre(Of LoginForm1)()
            oLogin.PasswordTextBox.Text = "12345"
            Assert.Equal("JPR", Usuario.Codigo)
            Assert.Equal(2, oLogin.CmbModalidades.Items.Count)
            oLogin.Close()
        Finally
            Sql("UPDATE TABFU SET PWFU = '1727815192342361836831250' WHERE KOFU = 'MGO'")
        End Try
    End Sub

    <Fact>
    Public Sub Login_TresClavesDesconocidas_AvisaYCierra()
        Conecta()
        Usuario = New ClsUsuario
        Dim oLogin = Abre(Of LoginForm1)()
        ' After two unknown keys the form is still open; the third closes it. Three messages are
        ' shown in all, and the user code stays empty.
        Dim mensajes = Durante(Sub()
                                   oLogin.PasswordTextBox.Text = "99999"
                                   oLogin.PasswordTextBox.Text = "88888"
                                   Assert.True(oLogin.Visible)
                                   oLogin.PasswordTextBox.Text = "77777"
                               End Sub)
        Assert.Equal(3, mensajes.Count)
        Assert.Equal("Clave desconocida por el sistema", mensajes(0))
        Assert.False(oLogin.Visible)
        Assert.True(String.IsNullOrEmpty(Usuario.Codigo))
    End Sub

End Class
