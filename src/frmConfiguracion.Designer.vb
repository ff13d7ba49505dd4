<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguracion
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txtBaseDatos = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnNueva = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnProbarConexion = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbServidores = New System.Windows.Forms.ComboBox()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDireccion = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnExportarTablaProveedores = New System.Windows.Forms.Button()
        Me.btnImportarTablaProveedores = New System.Windows.Forms.Button()
        Me.btnConversiones = New System.Windows.Forms.Button()
        Me.btnExaminar = New System.Windows.Forms.Button()
        Me.txtConversiones = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnTablaSucursales = New System.Windows.Forms.Button()
        Me.cmbTablas = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbEmpresa = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnIgnorarBodegas = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 13)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(393, 249)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtBaseDatos)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.btnNueva)
        Me.TabPage1.Controls.Add(Me.btnEliminar)
        Me.TabPage1.Controls.Add(Me.btnProbarConexion)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.cmbServidores)
        Me.TabPage1.Controls.Add(Me.txtPass)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtUsuario)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtPort)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtDireccion)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(385, 223)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Comunicación"
        Me.ToolTip1.SetToolTip(Me.TabPage1, "Valores de comunicación")
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtBaseDatos
        '
        Me.txtBaseDatos.Location = New System.Drawing.Point(94, 105)
        Me.txtBaseDatos.Name = "txtBaseDatos"
        Me.txtBaseDatos.Size = New System.Drawing.Size(100, 20)
        Me.txtBaseDatos.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.txtBaseDatos, "Nombre de la base de datos")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 108)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Base de Datos:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnNueva
        '
        Me.btnNueva.Location = New System.Drawing.Point(185, 192)
        Me.btnNueva.Name = "btnNueva"
        Me.btnNueva.Size = New System.Drawing.Size(75, 23)
        Me.btnNueva.TabIndex = 11
        Me.btnNueva.Text = "&Nueva"
        Me.ToolTip1.SetToolTip(Me.btnNueva, "Crea una nueva configuración de conexión")
        Me.btnNueva.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Location = New System.Drawing.Point(6, 192)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(75, 23)
        Me.btnEliminar.TabIndex = 3
        Me.btnEliminar.Text = "&Eliminar"
        Me.ToolTip1.SetToolTip(Me.btnEliminar, "Eliminar la configuración actual")
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'btnProbarConexion
        '
        Me.btnProbarConexion.Location = New System.Drawing.Point(266, 192)
        Me.btnProbarConexion.Name = "btnProbarConexion"
        Me.btnProbarConexion.Size = New System.Drawing.Size(113, 23)
        Me.btnProbarConexion.TabIndex = 10
        Me.btnProbarConexion.Text = "Probar Conexión..."
        Me.ToolTip1.SetToolTip(Me.btnProbarConexion, "Probar la conexión al servidor")
        Me.btnProbarConexion.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(39, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Servidor:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbServidores
        '
        Me.cmbServidores.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServidores.FormattingEnabled = True
        Me.cmbServidores.Location = New System.Drawing.Point(94, 22)
        Me.cmbServidores.Name = "cmbServidores"
        Me.cmbServidores.Size = New System.Drawing.Size(250, 21)
        Me.cmbServidores.TabIndex = 8
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(94, 157)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.Size = New System.Drawing.Size(100, 20)
        Me.txtPass.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtPass, "Clave para ingresar al servidor")
        Me.txtPass.UseSystemPasswordChar = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Password:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtUsuario
        '
        Me.txtUsuario.Location = New System.Drawing.Point(94, 131)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(100, 20)
        Me.txtUsuario.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtUsuario, "Usuario para ingresar al servidor")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(42, 134)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Usuario:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(94, 79)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(100, 20)
        Me.txtPort.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtPort, "Puerto del servidor")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(47, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Puerto:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDireccion
        '
        Me.txtDireccion.Location = New System.Drawing.Point(94, 53)
        Me.txtDireccion.Name = "txtDireccion"
        Me.txtDireccion.Size = New System.Drawing.Size(250, 20)
        Me.txtDireccion.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtDireccion, "Dirección del servidor de datos")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Dirección:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnIgnorarBodegas)
        Me.TabPage2.Controls.Add(Me.btnExportarTablaProveedores)
        Me.TabPage2.Controls.Add(Me.btnImportarTablaProveedores)
        Me.TabPage2.Controls.Add(Me.btnConversiones)
        Me.TabPage2.Controls.Add(Me.btnExaminar)
        Me.TabPage2.Controls.Add(Me.txtConversiones)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.btnTablaSucursales)
        Me.TabPage2.Controls.Add(Me.cmbTablas)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.cmbEmpresa)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(385, 223)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Constantes"
        Me.ToolTip1.SetToolTip(Me.TabPage2, "Valores generalizados y constantes de trabajo")
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnExportarTablaProveedores
        '
        Me.btnExportarTablaProveedores.Location = New System.Drawing.Point(0, 136)
        Me.btnExportarTablaProveedores.Name = "btnExportarTablaProveedores"
        Me.btnExportarTablaProveedores.Size = New System.Drawing.Size(135, 23)
        Me.btnExportarTablaProveedores.TabIndex = 82
        Me.btnExportarTablaProveedores.Text = "Exportar Datos Locales"
        Me.btnExportarTablaProveedores.UseVisualStyleBackColor = True
        '
        'btnImportarTablaProveedores
        '
        Me.btnImportarTablaProveedores.Location = New System.Drawing.Point(0, 165)
        Me.btnImportarTablaProveedores.Name = "btnImportarTablaProveedores"
        Me.btnImportarTablaProveedores.Size = New System.Drawing.Size(135, 23)
        Me.btnImportarTablaProveedores.TabIndex = 81
        Me.btnImportarTablaProveedores.Text = "Importa Datos Locales"
        Me.btnImportarTablaProveedores.UseVisualStyleBackColor = True
        '
        'btnConversiones
        '
        Me.btnConversiones.Location = New System.Drawing.Point(260, 165)
        Me.btnConversiones.Name = "btnConversiones"
        Me.btnConversiones.Size = New System.Drawing.Size(112, 23)
        Me.btnConversiones.TabIndex = 8
        Me.btnConversiones.Text = "Conversiones"
        Me.ToolTip1.SetToolTip(Me.btnConversiones, "Genera un archivo excel con la estructura de las conversiones")
        Me.btnConversiones.UseVisualStyleBackColor = True
        '
        'btnExaminar
        '
        Me.btnExaminar.Location = New System.Drawing.Point(306, 65)
        Me.btnExaminar.Name = "btnExaminar"
        Me.btnExaminar.Size = New System.Drawing.Size(63, 23)
        Me.btnExaminar.TabIndex = 7
        Me.btnExaminar.Text = "&Examinar"
        Me.ToolTip1.SetToolTip(Me.btnExaminar, "Examina para establecer el archivo de tabla de conversiones")
        Me.btnExaminar.UseVisualStyleBackColor = True
        '
        'txtConversiones
        '
        Me.txtConversiones.BackColor = System.Drawing.SystemColors.Window
        Me.txtConversiones.Location = New System.Drawing.Point(108, 67)
        Me.txtConversiones.Name = "txtConversiones"
        Me.txtConversiones.ReadOnly = True
        Me.txtConversiones.Size = New System.Drawing.Size(192, 20)
        Me.txtConversiones.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtConversiones, "Archivo de conversiones para las compras")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Arc. Conversiones:"
        '
        'btnTablaSucursales
        '
        Me.btnTablaSucursales.Location = New System.Drawing.Point(260, 194)
        Me.btnTablaSucursales.Name = "btnTablaSucursales"
        Me.btnTablaSucursales.Size = New System.Drawing.Size(112, 23)
        Me.btnTablaSucursales.TabIndex = 4
        Me.btnTablaSucursales.Text = "Tabla de Sucursales"
        Me.ToolTip1.SetToolTip(Me.btnTablaSucursales, "Abre la tabla de Codigos Ixlero para sucursales")
        Me.btnTablaSucursales.UseVisualStyleBackColor = True
        '
        'cmbTablas
        '
        Me.cmbTablas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTablas.FormattingEnabled = True
        Me.cmbTablas.Location = New System.Drawing.Point(108, 40)
        Me.cmbTablas.Name = "cmbTablas"
        Me.cmbTablas.Size = New System.Drawing.Size(261, 21)
        Me.cmbTablas.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(91, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Lista de Compras:"
        '
        'cmbEmpresa
        '
        Me.cmbEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEmpresa.FormattingEnabled = True
        Me.cmbEmpresa.Location = New System.Drawing.Point(63, 13)
        Me.cmbEmpresa.Name = "cmbEmpresa"
        Me.cmbEmpresa.Size = New System.Drawing.Size(306, 21)
        Me.cmbEmpresa.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Empresa:"
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(331, 268)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 1
        Me.btnAceptar.Text = "&Aceptar"
        Me.ToolTip1.SetToolTip(Me.btnAceptar, "Guarda todos los valores")
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(250, 268)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 2
        Me.btnCancelar.Text = "&Cancelar"
        Me.ToolTip1.SetToolTip(Me.btnCancelar, "Cancelar")
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnIgnorarBodegas
        '
        Me.btnIgnorarBodegas.Location = New System.Drawing.Point(0, 194)
        Me.btnIgnorarBodegas.Name = "btnIgnorarBodegas"
        Me.btnIgnorarBodegas.Size = New System.Drawing.Size(135, 23)
        Me.btnIgnorarBodegas.TabIndex = 83
        Me.btnIgnorarBodegas.Text = "Ignorar Bodegas"
        Me.btnIgnorarBodegas.UseVisualStyleBackColor = True
        '
        'frmConfiguracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(418, 301)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguracion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuración"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDireccion As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbServidores As System.Windows.Forms.ComboBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnProbarConexion As System.Windows.Forms.Button
    Friend WithEvents btnNueva As System.Windows.Forms.Button
    Friend WithEvents txtBaseDatos As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmbTablas As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbEmpresa As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnTablaSucursales As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnExaminar As System.Windows.Forms.Button
    Friend WithEvents txtConversiones As System.Windows.Forms.TextBox
    Friend WithEvents btnConversiones As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnImportarTablaProveedores As System.Windows.Forms.Button
    Friend WithEvents btnExportarTablaProveedores As System.Windows.Forms.Button
    Friend WithEvents btnIgnorarBodegas As System.Windows.Forms.Button
End Class
