<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCodigosAlternativos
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtRTU = New System.Windows.Forms.TextBox()
        Me.TxtUd02 = New System.Windows.Forms.TextBox()
        Me.TxtUd01 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtDescripcion = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtProducto = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabDefinicion = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CBUsarMultiplo = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TxtTexto = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CmbUnidad = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtMultiplo = New System.Windows.Forms.TextBox()
        Me.CmbTratamientos = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CmbReglas = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtRazon = New System.Windows.Forms.TextBox()
        Me.TxtDescripcionProv = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtCodigoEnt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtCodigoAlt = New System.Windows.Forms.TextBox()
        Me.TabAuxiliares = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TxtAuxiliar6 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TxtAuxiliar5 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TxtAuxiliar4 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtAuxiliar3 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TxtAuxiliar2 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TxtAuxiliar1 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TxtMultiploCompra = New System.Windows.Forms.TextBox()
        Me.TxtMinimoCompra = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TxtAlternativo5 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TxtAlternativo4 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TxtAlternativo3 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtAlternativo2 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.BtnAgregar = New System.Windows.Forms.Button()
        Me.BtnEliminar = New System.Windows.Forms.Button()
        Me.BtnEditar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabDefinicion.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabAuxiliares.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TxtRTU)
        Me.GroupBox1.Controls.Add(Me.TxtUd02)
        Me.GroupBox1.Controls.Add(Me.TxtUd01)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtDescripcion)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TxtProducto)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(764, 66)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Producto Principal en Random"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(672, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "R.T.U."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(618, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Ud.02"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(571, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Ud.01"
        '
        'TxtRTU
        '
        Me.TxtRTU.Location = New System.Drawing.Point(662, 39)
        Me.TxtRTU.Name = "TxtRTU"
        Me.TxtRTU.ReadOnly = True
        Me.TxtRTU.Size = New System.Drawing.Size(64, 20)
        Me.TxtRTU.TabIndex = 6
        '
        'TxtUd02
        '
        Me.TxtUd02.Location = New System.Drawing.Point(615, 39)
        Me.TxtUd02.Name = "TxtUd02"
        Me.TxtUd02.ReadOnly = True
        Me.TxtUd02.Size = New System.Drawing.Size(41, 20)
        Me.TxtUd02.TabIndex = 5
        '
        'TxtUd01
        '
        Me.TxtUd01.Location = New System.Drawing.Point(568, 39)
        Me.TxtUd01.Name = "TxtUd01"
        Me.TxtUd01.ReadOnly = True
        Me.TxtUd01.Size = New System.Drawing.Size(41, 20)
        Me.TxtUd01.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(147, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Descripción"
        '
        'TxtDescripcion
        '
        Me.TxtDescripcion.Location = New System.Drawing.Point(148, 39)
        Me.TxtDescripcion.Name = "TxtDescripcion"
        Me.TxtDescripcion.ReadOnly = True
        Me.TxtDescripcion.Size = New System.Drawing.Size(414, 20)
        Me.TxtDescripcion.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Producto"
        '
        'TxtProducto
        '
        Me.TxtProducto.Location = New System.Drawing.Point(6, 39)
        Me.TxtProducto.Name = "TxtProducto"
        Me.TxtProducto.Size = New System.Drawing.Size(110, 20)
        Me.TxtProducto.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabDefinicion)
        Me.TabControl1.Controls.Add(Me.TabAuxiliares)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(784, 314)
        Me.TabControl1.TabIndex = 1
        '
        'TabDefinicion
        '
        Me.TabDefinicion.BackColor = System.Drawing.Color.Transparent
        Me.TabDefinicion.Controls.Add(Me.GroupBox3)
        Me.TabDefinicion.Controls.Add(Me.CmbTratamientos)
        Me.TabDefinicion.Controls.Add(Me.Label11)
        Me.TabDefinicion.Controls.Add(Me.CmbReglas)
        Me.TabDefinicion.Controls.Add(Me.Label10)
        Me.TabDefinicion.Controls.Add(Me.GroupBox2)
        Me.TabDefinicion.Controls.Add(Me.GroupBox1)
        Me.TabDefinicion.Location = New System.Drawing.Point(4, 22)
        Me.TabDefinicion.Name = "TabDefinicion"
        Me.TabDefinicion.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDefinicion.Size = New System.Drawing.Size(776, 288)
        Me.TabDefinicion.TabIndex = 0
        Me.TabDefinicion.Text = "Definición"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBUsarMultiplo)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TxtTexto)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.CmbUnidad)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.TxtMultiplo)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 226)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(763, 53)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Múltiplos"
        '
        'CBUsarMultiplo
        '
        Me.CBUsarMultiplo.AutoSize = True
        Me.CBUsarMultiplo.Location = New System.Drawing.Point(9, 22)
        Me.CBUsarMultiplo.Name = "CBUsarMultiplo"
        Me.CBUsarMultiplo.Size = New System.Drawing.Size(146, 17)
        Me.CBUsarMultiplo.TabIndex = 15
        Me.CBUsarMultiplo.Text = "Utilizar Múltiplo de unidad"
        Me.CBUsarMultiplo.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(512, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(37, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Texto:"
        '
        'TxtTexto
        '
        Me.TxtTexto.Location = New System.Drawing.Point(555, 20)
        Me.TxtTexto.Name = "TxtTexto"
        Me.TxtTexto.Size = New System.Drawing.Size(110, 20)
        Me.TxtTexto.TabIndex = 13
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(323, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 13)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Múltiplo:"
        '
        'CmbUnidad
        '
        Me.CmbUnidad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUnidad.FormattingEnabled = True
        Me.CmbUnidad.Location = New System.Drawing.Point(215, 19)
        Me.CmbUnidad.Name = "CmbUnidad"
        Me.CmbUnidad.Size = New System.Drawing.Size(86, 21)
        Me.CmbUnidad.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(165, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(44, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Unidad:"
        '
        'TxtMultiplo
        '
        Me.TxtMultiplo.Location = New System.Drawing.Point(375, 20)
        Me.TxtMultiplo.Name = "TxtMultiplo"
        Me.TxtMultiplo.Size = New System.Drawing.Size(110, 20)
        Me.TxtMultiplo.TabIndex = 5
        '
        'CmbTratamientos
        '
        Me.CmbTratamientos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTratamientos.FormattingEnabled = True
        Me.CmbTratamientos.Items.AddRange(New Object() {"1. Caso Normal, Respetar R.T.U. Definida", "2. Solicitar Largo, Ancho y Alto para obtener cantidad 1ra. Unidad", "3. Solicitar Largo, Ancho para obtener cantidad 1ra. Unidad (MT2)", "4. Solicitar Largo, Ancho para obtener cantidad 1ra. Unidad (CM2)", "5. Solicitar Cantidad solo de la Unidad Seleccionada y calcular por R.T.U. la otr" & _
                    "a Unidad", "6. Calcular R.T.U. en forma invertida", "7. Solicitar cantidad para ambas unidades del producto", "8. Solicitar R.T.U. para la transacción"})
        Me.CmbTratamientos.Location = New System.Drawing.Point(396, 198)
        Me.CmbTratamientos.Name = "CmbTratamientos"
        Me.CmbTratamientos.Size = New System.Drawing.Size(374, 21)
        Me.CmbTratamientos.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(393, 181)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(238, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Tratamientos alternativos para el cálculo de RTU"
        '
        'CmbReglas
        '
        Me.CmbReglas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbReglas.FormattingEnabled = True
        Me.CmbReglas.Items.AddRange(New Object() {"1. Solicitar unidad en que se hará la transacción", "2. Comprar en 1ra. Unidad, Vender en 1da. Unidad", "3. Comprar en 2da. Unidad, Vender en 1ra. Unidad", "4. Comprar en 1ra. Unidad, Vender en 2da. Unidad", "5. Comprar en 2da. Unidad, Vender en 2da. Unidad", "6. Solicitar Unidad si es compra, Vender en 1ra. Unidad", "7. Solicitar Unidad si es compra, Vender en 2ra. Unidad", "8. Comprar en 1ra. Unidad, Solicitar Unidad si es Venta", "9. Comprar en 2ra. Unidad, Solicitar Unidad si es Venta"})
        Me.CmbReglas.Location = New System.Drawing.Point(12, 198)
        Me.CmbReglas.Name = "CmbReglas"
        Me.CmbReglas.Size = New System.Drawing.Size(378, 21)
        Me.CmbReglas.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 181)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(207, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Reglas de Comportamiento entre unidades"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TxtRazon)
        Me.GroupBox2.Controls.Add(Me.TxtDescripcionProv)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TxtCodigoEnt)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TxtCodigoAlt)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 72)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(763, 106)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Datos de Código Alternativo"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(146, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(139, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Razón Social del Proveedor"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(146, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(132, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Descripción del Proveedor"
        '
        'TxtRazon
        '
        Me.TxtRazon.Location = New System.Drawing.Point(147, 76)
        Me.TxtRazon.Name = "TxtRazon"
        Me.TxtRazon.Size = New System.Drawing.Size(578, 20)
        Me.TxtRazon.TabIndex = 6
        '
        'TxtDescripcionProv
        '
        Me.TxtDescripcionProv.Location = New System.Drawing.Point(147, 32)
        Me.TxtDescripcionProv.Name = "TxtDescripcionProv"
        Me.TxtDescripcionProv.Size = New System.Drawing.Size(578, 20)
        Me.TxtDescripcionProv.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 61)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Código Entidad"
        '
        'TxtCodigoEnt
        '
        Me.TxtCodigoEnt.Location = New System.Drawing.Point(5, 76)
        Me.TxtCodigoEnt.Name = "TxtCodigoEnt"
        Me.TxtCodigoEnt.Size = New System.Drawing.Size(110, 20)
        Me.TxtCodigoEnt.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Código Alternativo"
        '
        'TxtCodigoAlt
        '
        Me.TxtCodigoAlt.Location = New System.Drawing.Point(5, 32)
        Me.TxtCodigoAlt.Name = "TxtCodigoAlt"
        Me.TxtCodigoAlt.Size = New System.Drawing.Size(110, 20)
        Me.TxtCodigoAlt.TabIndex = 1
        '
        'TabAuxiliares
        '
        Me.TabAuxiliares.BackColor = System.Drawing.Color.Transparent
        Me.TabAuxiliares.Controls.Add(Me.GroupBox5)
        Me.TabAuxiliares.Controls.Add(Me.TxtMultiploCompra)
        Me.TabAuxiliares.Controls.Add(Me.TxtMinimoCompra)
        Me.TabAuxiliares.Controls.Add(Me.GroupBox4)
        Me.TabAuxiliares.Controls.Add(Me.Label16)
        Me.TabAuxiliares.Controls.Add(Me.Label15)
        Me.TabAuxiliares.Location = New System.Drawing.Point(4, 22)
        Me.TabAuxiliares.Name = "TabAuxiliares"
        Me.TabAuxiliares.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAuxiliares.Size = New System.Drawing.Size(776, 288)
        Me.TabAuxiliares.TabIndex = 1
        Me.TabAuxiliares.Text = "Auxiliares"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TxtAuxiliar6)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.TxtAuxiliar5)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.TxtAuxiliar4)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.TxtAuxiliar3)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.TxtAuxiliar2)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.TxtAuxiliar1)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Location = New System.Drawing.Point(395, 56)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(375, 184)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Auxiliares"
        '
        'TxtAuxiliar6
        '
        Me.TxtAuxiliar6.Location = New System.Drawing.Point(64, 154)
        Me.TxtAuxiliar6.Name = "TxtAuxiliar6"
        Me.TxtAuxiliar6.Size = New System.Drawing.Size(291, 20)
        Me.TxtAuxiliar6.TabIndex = 16
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 157)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(52, 13)
        Me.Label26.TabIndex = 15
        Me.Label26.Text = "Auxiliar 6:"
        '
        'TxtAuxiliar5
        '
        Me.TxtAuxiliar5.Location = New System.Drawing.Point(64, 128)
        Me.TxtAuxiliar5.Name = "TxtAuxiliar5"
        Me.TxtAuxiliar5.Size = New System.Drawing.Size(291, 20)
        Me.TxtAuxiliar5.TabIndex = 14
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 131)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(52, 13)
        Me.Label25.TabIndex = 13
        Me.Label25.Text = "Auxiliar 5:"
        '
        'TxtAuxiliar4
        '
        Me.TxtAuxiliar4.Location = New System.Drawing.Point(64, 102)
        Me.TxtAuxiliar4.Name = "TxtAuxiliar4"
        Me.TxtAuxiliar4.Size = New System.Drawing.Size(291, 20)
        Me.TxtAuxiliar4.TabIndex = 12
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 105)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 13)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "Auxiliar 4:"
        '
        'TxtAuxiliar3
        '
        Me.TxtAuxiliar3.Location = New System.Drawing.Point(64, 76)
        Me.TxtAuxiliar3.Name = "TxtAuxiliar3"
        Me.TxtAuxiliar3.Size = New System.Drawing.Size(291, 20)
        Me.TxtAuxiliar3.TabIndex = 10
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 79)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(52, 13)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Auxiliar 3:"
        '
        'TxtAuxiliar2
        '
        Me.TxtAuxiliar2.Location = New System.Drawing.Point(64, 50)
        Me.TxtAuxiliar2.Name = "TxtAuxiliar2"
        Me.TxtAuxiliar2.Size = New System.Drawing.Size(291, 20)
        Me.TxtAuxiliar2.TabIndex = 8
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 53)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(52, 13)
        Me.Label23.TabIndex = 7
        Me.Label23.Text = "Auxiliar 2:"
        '
        'TxtAuxiliar1
        '
        Me.TxtAuxiliar1.Location = New System.Drawing.Point(64, 24)
        Me.TxtAuxiliar1.Name = "TxtAuxiliar1"
        Me.TxtAuxiliar1.Size = New System.Drawing.Size(291, 20)
        Me.TxtAuxiliar1.TabIndex = 6
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 27)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(52, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Auxiliar 1:"
        '
        'TxtMultiploCompra
        '
        Me.TxtMultiploCompra.Location = New System.Drawing.Point(125, 30)
        Me.TxtMultiploCompra.Name = "TxtMultiploCompra"
        Me.TxtMultiploCompra.Size = New System.Drawing.Size(100, 20)
        Me.TxtMultiploCompra.TabIndex = 6
        '
        'TxtMinimoCompra
        '
        Me.TxtMinimoCompra.Location = New System.Drawing.Point(9, 30)
        Me.TxtMinimoCompra.Name = "TxtMinimoCompra"
        Me.TxtMinimoCompra.Size = New System.Drawing.Size(100, 20)
        Me.TxtMinimoCompra.TabIndex = 5
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TxtAlternativo5)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.TxtAlternativo4)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.TxtAlternativo3)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.TxtAlternativo2)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 56)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(380, 184)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Alternativos"
        '
        'TxtAlternativo5
        '
        Me.TxtAlternativo5.Location = New System.Drawing.Point(81, 102)
        Me.TxtAlternativo5.Name = "TxtAlternativo5"
        Me.TxtAlternativo5.Size = New System.Drawing.Size(278, 20)
        Me.TxtAlternativo5.TabIndex = 12
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 105)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(69, 13)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Alternativo 5:"
        '
        'TxtAlternativo4
        '
        Me.TxtAlternativo4.Location = New System.Drawing.Point(81, 76)
        Me.TxtAlternativo4.Name = "TxtAlternativo4"
        Me.TxtAlternativo4.Size = New System.Drawing.Size(278, 20)
        Me.TxtAlternativo4.TabIndex = 10
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 79)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(69, 13)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "Alternativo 4:"
        '
        'TxtAlternativo3
        '
        Me.TxtAlternativo3.Location = New System.Drawing.Point(81, 50)
        Me.TxtAlternativo3.Name = "TxtAlternativo3"
        Me.TxtAlternativo3.Size = New System.Drawing.Size(278, 20)
        Me.TxtAlternativo3.TabIndex = 8
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 53)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(69, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "Alternativo 3:"
        '
        'TxtAlternativo2
        '
        Me.TxtAlternativo2.Location = New System.Drawing.Point(81, 24)
        Me.TxtAlternativo2.Name = "TxtAlternativo2"
        Me.TxtAlternativo2.Size = New System.Drawing.Size(278, 20)
        Me.TxtAlternativo2.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 27)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(69, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Alternativo 2:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(122, 14)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 13)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Múltiplo de compra"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Mínimo de compra"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(16, 333)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.BtnAceptar.TabIndex = 2
        Me.BtnAceptar.Text = "Aceptar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'BtnAgregar
        '
        Me.BtnAgregar.Location = New System.Drawing.Point(178, 333)
        Me.BtnAgregar.Name = "BtnAgregar"
        Me.BtnAgregar.Size = New System.Drawing.Size(75, 23)
        Me.BtnAgregar.TabIndex = 3
        Me.BtnAgregar.Text = "Agregar"
        Me.BtnAgregar.UseVisualStyleBackColor = True
        '
        'BtnEliminar
        '
        Me.BtnEliminar.Location = New System.Drawing.Point(259, 333)
        Me.BtnEliminar.Name = "BtnEliminar"
        Me.BtnEliminar.Size = New System.Drawing.Size(75, 23)
        Me.BtnEliminar.TabIndex = 4
        Me.BtnEliminar.Text = "Eliminar"
        Me.BtnEliminar.UseVisualStyleBackColor = True
        '
        'BtnEditar
        '
        Me.BtnEditar.Location = New System.Drawing.Point(97, 333)
        Me.BtnEditar.Name = "BtnEditar"
        Me.BtnEditar.Size = New System.Drawing.Size(75, 23)
        Me.BtnEditar.TabIndex = 5
        Me.BtnEditar.Text = "Editar"
        Me.BtnEditar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancelar.Location = New System.Drawing.Point(340, 333)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancelar.TabIndex = 6
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'FrmCodigosAlternativos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancelar
        Me.ClientSize = New System.Drawing.Size(807, 368)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnEditar)
        Me.Controls.Add(Me.BtnEliminar)
        Me.Controls.Add(Me.BtnAgregar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "FrmCodigosAlternativos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Códigos alternativos"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabDefinicion.ResumeLayout(False)
        Me.TabDefinicion.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabAuxiliares.ResumeLayout(False)
        Me.TabAuxiliares.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtRTU As System.Windows.Forms.TextBox
    Friend WithEvents TxtUd02 As System.Windows.Forms.TextBox
    Friend WithEvents TxtUd01 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtProducto As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabDefinicion As System.Windows.Forms.TabPage
    Friend WithEvents TabAuxiliares As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtRazon As System.Windows.Forms.TextBox
    Friend WithEvents TxtDescripcionProv As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtCodigoEnt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtCodigoAlt As System.Windows.Forms.TextBox
    Friend WithEvents CmbTratamientos As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CmbReglas As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtTexto As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CmbUnidad As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtMultiplo As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtAuxiliar6 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TxtAuxiliar5 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TxtAuxiliar4 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtAuxiliar3 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TxtAuxiliar2 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TxtAuxiliar1 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TxtMultiploCompra As System.Windows.Forms.TextBox
    Friend WithEvents TxtMinimoCompra As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtAlternativo5 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TxtAlternativo4 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TxtAlternativo3 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TxtAlternativo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CBUsarMultiplo As System.Windows.Forms.CheckBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents BtnAgregar As System.Windows.Forms.Button
    Friend WithEvents BtnEliminar As System.Windows.Forms.Button
    Friend WithEvents BtnEditar As System.Windows.Forms.Button
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
End Class
