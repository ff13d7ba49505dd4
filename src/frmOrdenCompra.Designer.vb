<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrdenCompra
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle53 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle54 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle55 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle56 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle57 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle58 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtNumero = New System.Windows.Forms.TextBox
        Me.txtFecha = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMonto = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtProveedor = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.txtSucursal = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnCodigoAlt = New System.Windows.Forms.Button
        Me.txtRut = New System.Windows.Forms.TextBox
        Me.btnAsignar = New System.Windows.Forms.Button
        Me.MenuOrden = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CrearCodigoAlternativoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditarCodigoAlternativoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EliminarCodigoAlternativoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CodIxlero = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CodRandom = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CantidadRandom = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuOrden.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(45, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Numero:"
        '
        'txtNumero
        '
        Me.txtNumero.BackColor = System.Drawing.SystemColors.Window
        Me.txtNumero.Location = New System.Drawing.Point(100, 16)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.ReadOnly = True
        Me.txtNumero.Size = New System.Drawing.Size(100, 20)
        Me.txtNumero.TabIndex = 1
        '
        'txtFecha
        '
        Me.txtFecha.BackColor = System.Drawing.SystemColors.Window
        Me.txtFecha.Location = New System.Drawing.Point(254, 15)
        Me.txtFecha.Name = "txtFecha"
        Me.txtFecha.ReadOnly = True
        Me.txtFecha.Size = New System.Drawing.Size(112, 20)
        Me.txtFecha.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(208, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Fecha:"
        '
        'txtMonto
        '
        Me.txtMonto.BackColor = System.Drawing.SystemColors.Window
        Me.txtMonto.Location = New System.Drawing.Point(661, 15)
        Me.txtMonto.Name = "txtMonto"
        Me.txtMonto.ReadOnly = True
        Me.txtMonto.Size = New System.Drawing.Size(112, 20)
        Me.txtMonto.TabIndex = 5
        Me.txtMonto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(615, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Monto:"
        '
        'txtProveedor
        '
        Me.txtProveedor.BackColor = System.Drawing.SystemColors.Window
        Me.txtProveedor.Location = New System.Drawing.Point(206, 42)
        Me.txtProveedor.Name = "txtProveedor"
        Me.txtProveedor.ReadOnly = True
        Me.txtProveedor.Size = New System.Drawing.Size(389, 20)
        Me.txtProveedor.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(35, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Proveedor:"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CodIxlero, Me.Column2, Me.CodRandom, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.CantidadRandom, Me.Column9, Me.Column10})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 68)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 25
        Me.DataGridView1.Size = New System.Drawing.Size(1219, 266)
        Me.DataGridView1.TabIndex = 8
        '
        'txtSucursal
        '
        Me.txtSucursal.BackColor = System.Drawing.SystemColors.Window
        Me.txtSucursal.Location = New System.Drawing.Point(433, 16)
        Me.txtSucursal.Name = "txtSucursal"
        Me.txtSucursal.ReadOnly = True
        Me.txtSucursal.Size = New System.Drawing.Size(161, 20)
        Me.txtSucursal.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(376, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Sucursal:"
        '
        'btnCodigoAlt
        '
        Me.btnCodigoAlt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCodigoAlt.Location = New System.Drawing.Point(1134, 340)
        Me.btnCodigoAlt.Name = "btnCodigoAlt"
        Me.btnCodigoAlt.Size = New System.Drawing.Size(97, 23)
        Me.btnCodigoAlt.TabIndex = 11
        Me.btnCodigoAlt.Text = "Asociar Codigo"
        Me.btnCodigoAlt.UseVisualStyleBackColor = True
        Me.btnCodigoAlt.Visible = False
        '
        'txtRut
        '
        Me.txtRut.BackColor = System.Drawing.SystemColors.Window
        Me.txtRut.Location = New System.Drawing.Point(100, 42)
        Me.txtRut.Name = "txtRut"
        Me.txtRut.ReadOnly = True
        Me.txtRut.Size = New System.Drawing.Size(100, 20)
        Me.txtRut.TabIndex = 12
        '
        'btnAsignar
        '
        Me.btnAsignar.Location = New System.Drawing.Point(601, 41)
        Me.btnAsignar.Name = "btnAsignar"
        Me.btnAsignar.Size = New System.Drawing.Size(106, 21)
        Me.btnAsignar.TabIndex = 13
        Me.btnAsignar.Text = "Asignar Rut Sec."
        Me.btnAsignar.UseVisualStyleBackColor = True
        Me.btnAsignar.Visible = False
        '
        'MenuOrden
        '
        Me.MenuOrden.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CrearCodigoAlternativoToolStripMenuItem, Me.EditarCodigoAlternativoToolStripMenuItem, Me.EliminarCodigoAlternativoToolStripMenuItem})
        Me.MenuOrden.Name = "MenuOrden"
        Me.MenuOrden.Size = New System.Drawing.Size(221, 70)
        '
        'CrearCodigoAlternativoToolStripMenuItem
        '
        Me.CrearCodigoAlternativoToolStripMenuItem.Name = "CrearCodigoAlternativoToolStripMenuItem"
        Me.CrearCodigoAlternativoToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.CrearCodigoAlternativoToolStripMenuItem.Text = "Crear Código Alternativo"
        '
        'EditarCodigoAlternativoToolStripMenuItem
        '
        Me.EditarCodigoAlternativoToolStripMenuItem.Name = "EditarCodigoAlternativoToolStripMenuItem"
        Me.EditarCodigoAlternativoToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.EditarCodigoAlternativoToolStripMenuItem.Text = "Editar Código Alternativo"
        '
        'EliminarCodigoAlternativoToolStripMenuItem
        '
        Me.EliminarCodigoAlternativoToolStripMenuItem.Name = "EliminarCodigoAlternativoToolStripMenuItem"
        Me.EliminarCodigoAlternativoToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.EliminarCodigoAlternativoToolStripMenuItem.Text = "Eliminar Código Alternativo"
        '
        'CodIxlero
        '
        Me.CodIxlero.HeaderText = "Cod.Ixlero"
        Me.CodIxlero.Name = "CodIxlero"
        Me.CodIxlero.ReadOnly = True
        Me.CodIxlero.Width = 86
        '
        'Column2
        '
        Me.Column2.HeaderText = "Des.Ixlero"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 295
        '
        'CodRandom
        '
        Me.CodRandom.HeaderText = "Cod.Random"
        Me.CodRandom.Name = "CodRandom"
        Me.CodRandom.ReadOnly = True
        Me.CodRandom.Width = 96
        '
        'Column4
        '
        Me.Column4.HeaderText = "Desc.Random"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 278
        '
        'Column5
        '
        DataGridViewCellStyle53.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle53
        Me.Column5.HeaderText = "Un"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 66
        '
        'Column6
        '
        DataGridViewCellStyle54.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle54
        Me.Column6.HeaderText = "Un Random"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 66
        '
        'Column7
        '
        DataGridViewCellStyle55.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle55
        Me.Column7.HeaderText = "Cantidad"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 64
        '
        'CantidadRandom
        '
        DataGridViewCellStyle56.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.CantidadRandom.DefaultCellStyle = DataGridViewCellStyle56
        Me.CantidadRandom.HeaderText = "Cant. Random"
        Me.CantidadRandom.Name = "CantidadRandom"
        Me.CantidadRandom.Width = 60
        '
        'Column9
        '
        DataGridViewCellStyle57.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column9.DefaultCellStyle = DataGridViewCellStyle57
        Me.Column9.HeaderText = "Precio Unitario"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.Width = 80
        '
        'Column10
        '
        DataGridViewCellStyle58.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column10.DefaultCellStyle = DataGridViewCellStyle58
        Me.Column10.HeaderText = "Total Linea"
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.Width = 80
        '
        'frmOrdenCompra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1243, 374)
        Me.Controls.Add(Me.btnAsignar)
        Me.Controls.Add(Me.txtRut)
        Me.Controls.Add(Me.btnCodigoAlt)
        Me.Controls.Add(Me.txtSucursal)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.txtProveedor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtMonto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFecha)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNumero)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmOrdenCompra"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Orden de Compra"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuOrden.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNumero As System.Windows.Forms.TextBox
    Friend WithEvents txtFecha As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMonto As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProveedor As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents txtSucursal As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnCodigoAlt As System.Windows.Forms.Button
    Friend WithEvents txtRut As System.Windows.Forms.TextBox
    Friend WithEvents btnAsignar As System.Windows.Forms.Button
    Friend WithEvents MenuOrden As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CrearCodigoAlternativoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditarCodigoAlternativoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminarCodigoAlternativoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodIxlero As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CodRandom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CantidadRandom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
