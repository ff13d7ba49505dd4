<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPrincipal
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuSeleccion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMemoria = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSobreStock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuComprasPeriodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCartera = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOrdenesPortal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListarOC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfiguracion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSeleccion, Me.mnuMemoria, Me.mnuSobreStock, Me.mnuComprasPeriodo, Me.mnuCartera, Me.mnuOrdenesPortal, Me.mnuListarOC, Me.mnuPreviewXML, Me.mnuConfiguracion, Me.mnuSalir})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuSeleccion
        '
        Me.mnuSeleccion.Name = "mnuSeleccion"
        Me.mnuSeleccion.Text = "Selección"
        '
        'mnuMemoria
        '
        Me.mnuMemoria.Name = "mnuMemoria"
        Me.mnuMemoria.Text = "Memoria"
        '
        'mnuSobreStock
        '
        Me.mnuSobreStock.Name = "mnuSobreStock"
        Me.mnuSobreStock.Text = "Sobre stock"
        '
        'mnuComprasPeriodo
        '
        Me.mnuComprasPeriodo.Name = "mnuComprasPeriodo"
        Me.mnuComprasPeriodo.Text = "Compras período"
        '
        'mnuCartera
        '
        Me.mnuCartera.Name = "mnuCartera"
        Me.mnuCartera.Text = "Cartera"
        '
        'mnuOrdenesPortal
        '
        Me.mnuOrdenesPortal.Name = "mnuOrdenesPortal"
        Me.mnuOrdenesPortal.Text = "Órdenes portal"
        '
        'mnuListarOC
        '
        Me.mnuListarOC.Name = "mnuListarOC"
        Me.mnuListarOC.Text = "OC pendientes"
        '
        'mnuPreviewXML
        '
        Me.mnuPreviewXML.Name = "mnuPreviewXML"
        Me.mnuPreviewXML.Text = "Orden XML"
        '
        'mnuConfiguracion
        '
        Me.mnuConfiguracion.Name = "mnuConfiguracion"
        Me.mnuConfiguracion.Text = "Configuración"
        '
        'mnuSalir
        '
        Me.mnuSalir.Name = "mnuSalir"
        Me.mnuSalir.Text = "Salir"
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 24)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(1000, 476)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'FrmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 550)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GCompra - Lista de Compras"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuSeleccion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMemoria As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSobreStock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuComprasPeriodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCartera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOrdenesPortal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuListarOC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreviewXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConfiguracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
End Class
