Imports System.IO

''' <summary>
''' Lo que las pruebas comparten: la conexión al sustituto de SQL Server, archivos de
''' configuración nuevos y el manejo de las ventanas que el programa abre (MsgBox y diálogos).
''' </summary>
Module Ayudas

    Public ReadOnly Puerto As String = If(Environment.GetEnvironmentVariable("GCOMPRA_PORT"), "14330")

    ''' <summary>Deja los globales como los deja el arranque, contra el sustituto y con archivos nuevos.</summary>
    Public Sub Conecta()
        ConexionInfo.Server = "127.0.0.1"
        ConexionInfo.Puerto = CInt(Puerto)
        ConexionInfo.User_Name = "sa"
        ConexionInfo.Password = "gcompra"
        ConexionInfo.Database = "ERP"
        ConexionInfo.Language = "Español"
        sConexion = "uid=sa;pwd=gcompra;database=ERP;language=Español;address=127.0.0.1," & Puerto & ";"
        sArcConf = Path.Combine(Path.GetTempPath(), "gcompra-" & Guid.NewGuid.ToString("N") & ".ini")
        Empresa = "01"
        TablaCompras = "TABPP01C"
        File.Delete(Path.Combine(Application.UserAppDataPath, "GCompra.mdb"))
        CreaBaseDatosLocal()
    End Sub

    ''' <summary>
    ''' Ejecuta la acción; cada ventana que se abra mientras tanto (un diálogo) pasa por alAbrir,
    ''' o se cierra si alAbrir es Nothing. Los MsgBox se cierran, o se aceptan si aceptar es True.
    ''' Devuelve los textos de los MsgBox.
    ''' </summary>
    Public Function Durante(accion As Action, Optional alAbrir As Action(Of Form) = Nothing, Optional aceptar As Boolean = False) As List(Of String)
        Dim textos As New List(Of String)
        Dim vistas As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim reloj As New Timer With {.Interval = 300}
        AddHandler reloj.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not f.Visible OrElse vistas.Contains(f) Then Continue For
                    vistas.Add(f)
                    If f.GetType.Name = "MessageBoxForm" Then
                        textos.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                        If aceptar Then f.DialogResult = DialogResult.OK Else f.Close()
                    ElseIf alAbrir Is Nothing Then
                        f.Close()
                    Else
                        alAbrir(f)
                    End If
                Next
            End Sub
        reloj.Start()
        Try
            accion()
            Application.DoEvents()
        Finally
            reloj.Stop()
            reloj.Dispose()
        End Try
        Return textos
    End Function

    ''' <summary>Muestra el formulario (corre su Load) sin bloquear.</summary>
    Public Function Abre(Of T As {Form, New})() As T
        Dim f As New T
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Ejecuta SQL en el sustituto con @p0, @p1...; devuelve las filas como texto "a;b|c;d".</summary>
    Public Function Sql(texto As String, ParamArray valores() As Object) As String
        Dim oTabla As New DataTable
        Using oCon As New SqlClient.SqlConnection(sConexion), oDA As New SqlClient.SqlDataAdapter(texto, oCon)
            For i = 0 To valores.Length - 1
                oDA.SelectCommand.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            oDA.Fill(oTabla)
        End Using
        Return String.Join("|", oTabla.Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)))
    End Function

    ''' <summary>Llama a un método privado del formulario (un manejador de eventos).</summary>
    Public Sub Llama(o As Object, metodo As String, ParamArray args() As Object)
        o.GetType.GetMethod(metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(o, args)
    End Sub

    ''' <summary>Acepta el diálogo de carpeta o de archivo que abrió el programa con la ruta dada.</summary>
    Public Function Elige(ruta As String) As Action(Of Form)
        Return Sub(f)
                   Dim oDialogo As Object = GetType(CommonDialog).GetNestedType("DialogForm", Reflection.BindingFlags.NonPublic).GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                   If TypeOf oDialogo Is FolderBrowserDialog Then
                       oDialogo.SelectedPath = ruta
                       f.DialogResult = DialogResult.OK
                   Else
                       Dim oCampos = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                       CType(GetType(FileDialog).GetField("fileNameComboBox", oCampos).GetValue(oDialogo), ComboBox).Text = ruta
                       CType(GetType(FileDialog).GetField("openSaveButton", oCampos).GetValue(oDialogo), Button).PerformClick()
                   End If
               End Sub
    End Function

End Module
