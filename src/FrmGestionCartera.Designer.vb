<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGestionCartera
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint1 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 820.0R)
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint2 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 650.0R)
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint3 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 50.0R)
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint4 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 0.0R)
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series5 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint5 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 50.0R)
        Dim DataPoint6 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 20.0R)
        Dim DataPoint7 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 25.0R)
        Dim Title2 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series6 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint8 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 820.0R)
        Dim Series7 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint9 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 650.0R)
        Dim Title3 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartArea4 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend4 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series8 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint10 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 50.0R)
        Dim DataPoint11 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 20.0R)
        Dim DataPoint12 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 25.0R)
        Dim Title4 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartArea5 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend5 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series9 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint13 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 50.0R)
        Dim DataPoint14 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 20.0R)
        Dim DataPoint15 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 25.0R)
        Dim Title5 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartArea6 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend6 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series10 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint16 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 820.0R)
        Dim Series11 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint17 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 650.0R)
        Dim Title6 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbMeses = New System.Windows.Forms.ComboBox()
        Me.CmbAnos = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnCambiarMeta = New System.Windows.Forms.Button()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ChartC1B = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ChartC1T = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.ChartC2T = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ChartC2B = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.BtnPorProveedor = New System.Windows.Forms.Button()
        Me.BtnPorClasificacion = New System.Windows.Forms.Button()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartC1B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartC1T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartC2T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartC2B, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Chart1
        '
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(12, 38)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
        Series1.IsXValueIndexed = True
        Series1.LabelBorderWidth = 4
        Series1.Legend = "Legend1"
        Series1.LegendText = "Meta"
        Series1.Name = "Series1"
        DataPoint1.BorderColor = System.Drawing.Color.Empty
        DataPoint1.BorderWidth = 1
        DataPoint1.MarkerBorderWidth = 1
        DataPoint1.MarkerSize = 5
        DataPoint1.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.None
        Series1.Points.Add(DataPoint1)
        Series1.ShadowOffset = 7
        Series1.ToolTip = "Meta del Mes"
        Series2.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
        Series2.IsValueShownAsLabel = True
        Series2.Legend = "Legend1"
        Series2.LegendText = "Ordenes Compra"
        Series2.Name = "Series2"
        Series2.Points.Add(DataPoint2)
        Series2.ShadowOffset = 6
        Series2.ToolTip = "Ordenes de Compra"
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
        Series3.Legend = "Legend1"
        Series3.LegendText = "Compras"
        Series3.Name = "Series3"
        DataPoint3.Label = "Guias Recibidas"
        DataPoint3.LabelToolTip = "Guias Recibidas"
        Series3.Points.Add(DataPoint3)
        Series3.ShadowOffset = 5
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
        Series4.IsXValueIndexed = True
        Series4.Legend = "Legend1"
        Series4.LegendText = "Ventas"
        Series4.Name = "Series4"
        Series4.Points.Add(DataPoint4)
        Series4.ShadowOffset = 4
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Series.Add(Series4)
        Me.Chart1.Size = New System.Drawing.Size(615, 259)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        Title1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title1.Name = "Title1"
        Title1.Text = "Gráfico general"
        Me.Chart1.Titles.Add(Title1)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Mes:"
        '
        'CmbMeses
        '
        Me.CmbMeses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMeses.FormattingEnabled = True
        Me.CmbMeses.Location = New System.Drawing.Point(49, 10)
        Me.CmbMeses.Name = "CmbMeses"
        Me.CmbMeses.Size = New System.Drawing.Size(159, 21)
        Me.CmbMeses.TabIndex = 2
        '
        'CmbAnos
        '
        Me.CmbAnos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAnos.FormattingEnabled = True
        Me.CmbAnos.Location = New System.Drawing.Point(255, 10)
        Me.CmbAnos.Name = "CmbAnos"
        Me.CmbAnos.Size = New System.Drawing.Size(89, 21)
        Me.CmbAnos.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(220, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Año:"
        '
        'BtnCambiarMeta
        '
        Me.BtnCambiarMeta.Location = New System.Drawing.Point(350, 8)
        Me.BtnCambiarMeta.Name = "BtnCambiarMeta"
        Me.BtnCambiarMeta.Size = New System.Drawing.Size(98, 23)
        Me.BtnCambiarMeta.TabIndex = 5
        Me.BtnCambiarMeta.Text = "Cambiar Meta"
        Me.BtnCambiarMeta.UseVisualStyleBackColor = True
        '
        'Chart2
        '
        ChartArea2.Name = "ChartArea1"
        Me.Chart2.ChartAreas.Add(ChartArea2)
        Legend2.Name = "Legend1"
        Me.Chart2.Legends.Add(Legend2)
        Me.Chart2.Location = New System.Drawing.Point(633, 38)
        Me.Chart2.Name = "Chart2"
        Series5.ChartArea = "ChartArea1"
        Series5.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series5.Legend = "Legend1"
        Series5.Name = "Series1"
        Series5.Points.Add(DataPoint5)
        Series5.Points.Add(DataPoint6)
        Series5.Points.Add(DataPoint7)
        Me.Chart2.Series.Add(Series5)
        Me.Chart2.Size = New System.Drawing.Size(522, 259)
        Me.Chart2.TabIndex = 6
        Me.Chart2.Text = "Chart2"
        Title2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title2.Name = "Title1"
        Title2.Text = "Compras por SuperFamilias"
        Me.Chart2.Titles.Add(Title2)
        '
        'ChartC1B
        '
        ChartArea3.Name = "ChartArea1"
        Me.ChartC1B.ChartAreas.Add(ChartArea3)
        Legend3.Name = "Legend1"
        Me.ChartC1B.Legends.Add(Legend3)
        Me.ChartC1B.Location = New System.Drawing.Point(12, 303)
        Me.ChartC1B.Name = "ChartC1B"
        Series6.ChartArea = "ChartArea1"
        Series6.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
        Series6.IsXValueIndexed = True
        Series6.LabelBorderWidth = 4
        Series6.Legend = "Legend1"
        Series6.LegendText = "Total Compras"
        Series6.Name = "Series1"
        DataPoint8.BorderColor = System.Drawing.Color.Empty
        DataPoint8.BorderWidth = 1
        DataPoint8.MarkerBorderWidth = 1
        DataPoint8.MarkerSize = 5
        DataPoint8.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.None
        Series6.Points.Add(DataPoint8)
        Series6.ShadowOffset = 5
        Series7.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
        Series7.ChartArea = "ChartArea1"
        Series7.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
        Series7.IsValueShownAsLabel = True
        Series7.Legend = "Legend1"
        Series7.LegendText = "Compras Funcionario"
        Series7.Name = "Series2"
        Series7.Points.Add(DataPoint9)
        Series7.ShadowOffset = 7
        Series7.ToolTip = "Comprado"
        Me.ChartC1B.Series.Add(Series6)
        Me.ChartC1B.Series.Add(Series7)
        Me.ChartC1B.Size = New System.Drawing.Size(615, 105)
        Me.ChartC1B.TabIndex = 8
        Me.ChartC1B.Text = "Chart3"
        Title3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title3.Name = "Title1"
        Title3.Text = "Gráfico general"
        Me.ChartC1B.Titles.Add(Title3)
        '
        'ChartC1T
        '
        ChartArea4.Name = "ChartArea1"
        Me.ChartC1T.ChartAreas.Add(ChartArea4)
        Legend4.Name = "Legend1"
        Me.ChartC1T.Legends.Add(Legend4)
        Me.ChartC1T.Location = New System.Drawing.Point(12, 410)
        Me.ChartC1T.Name = "ChartC1T"
        Series8.ChartArea = "ChartArea1"
        Series8.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series8.Legend = "Legend1"
        Series8.Name = "Series1"
        Series8.Points.Add(DataPoint10)
        Series8.Points.Add(DataPoint11)
        Series8.Points.Add(DataPoint12)
        Me.ChartC1T.Series.Add(Series8)
        Me.ChartC1T.Size = New System.Drawing.Size(615, 250)
        Me.ChartC1T.TabIndex = 9
        Me.ChartC1T.Text = "Chart4"
        Title4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title4.Name = "Title1"
        Title4.Text = "Compras por SuperFamilias"
        Me.ChartC1T.Titles.Add(Title4)
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 2
        Me.HScrollBar1.Location = New System.Drawing.Point(59, 667)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(518, 17)
        Me.HScrollBar1.TabIndex = 10
        '
        'ChartC2T
        '
        ChartArea5.Name = "ChartArea1"
        Me.ChartC2T.ChartAreas.Add(ChartArea5)
        Legend5.Name = "Legend1"
        Me.ChartC2T.Legends.Add(Legend5)
        Me.ChartC2T.Location = New System.Drawing.Point(633, 410)
        Me.ChartC2T.Name = "ChartC2T"
        Series9.ChartArea = "ChartArea1"
        Series9.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series9.Legend = "Legend1"
        Series9.Name = "Series1"
        Series9.Points.Add(DataPoint13)
        Series9.Points.Add(DataPoint14)
        Series9.Points.Add(DataPoint15)
        Me.ChartC2T.Series.Add(Series9)
        Me.ChartC2T.Size = New System.Drawing.Size(522, 250)
        Me.ChartC2T.TabIndex = 12
        Me.ChartC2T.Text = "Chart4"
        Title5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title5.Name = "Title1"
        Title5.Text = "Compras por SuperFamilias"
        Me.ChartC2T.Titles.Add(Title5)
        '
        'ChartC2B
        '
        ChartArea6.Name = "ChartArea1"
        Me.ChartC2B.ChartAreas.Add(ChartArea6)
        Legend6.Name = "Legend1"
        Me.ChartC2B.Legends.Add(Legend6)
        Me.ChartC2B.Location = New System.Drawing.Point(633, 303)
        Me.ChartC2B.Name = "ChartC2B"
        Series10.ChartArea = "ChartArea1"
        Series10.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
        Series10.IsXValueIndexed = True
        Series10.LabelBorderWidth = 4
        Series10.Legend = "Legend1"
        Series10.LegendText = "Total Compras"
        Series10.Name = "Series1"
        DataPoint16.BorderColor = System.Drawing.Color.Empty
        DataPoint16.BorderWidth = 1
        DataPoint16.MarkerBorderWidth = 1
        DataPoint16.MarkerSize = 5
        DataPoint16.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.None
        Series10.Points.Add(DataPoint16)
        Series10.ShadowOffset = 5
        Series11.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
        Series11.ChartArea = "ChartArea1"
        Series11.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
        Series11.IsValueShownAsLabel = True
        Series11.Legend = "Legend1"
        Series11.LegendText = "Compras Funcionario"
        Series11.Name = "Series2"
        Series11.Points.Add(DataPoint17)
        Series11.ShadowOffset = 7
        Series11.ToolTip = "Comprado"
        Me.ChartC2B.Series.Add(Series10)
        Me.ChartC2B.Series.Add(Series11)
        Me.ChartC2B.Size = New System.Drawing.Size(522, 105)
        Me.ChartC2B.TabIndex = 11
        Me.ChartC2B.Text = "Chart3"
        Title6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title6.Name = "Title1"
        Title6.Text = "Gráfico general"
        Me.ChartC2B.Titles.Add(Title6)
        '
        'BtnPorProveedor
        '
        Me.BtnPorProveedor.Location = New System.Drawing.Point(454, 8)
        Me.BtnPorProveedor.Name = "BtnPorProveedor"
        Me.BtnPorProveedor.Size = New System.Drawing.Size(112, 23)
        Me.BtnPorProveedor.TabIndex = 13
        Me.BtnPorProveedor.Text = "Ver x Proveedor"
        Me.BtnPorProveedor.UseVisualStyleBackColor = True
        '
        'BtnPorClasificacion
        '
        Me.BtnPorClasificacion.Location = New System.Drawing.Point(454, 8)
        Me.BtnPorClasificacion.Name = "BtnPorClasificacion"
        Me.BtnPorClasificacion.Size = New System.Drawing.Size(112, 23)
        Me.BtnPorClasificacion.TabIndex = 14
        Me.BtnPorClasificacion.Text = "Ver x Clasificación"
        Me.BtnPorClasificacion.UseVisualStyleBackColor = True
        Me.BtnPorClasificacion.Visible = False
        '
        'FrmGestionCartera
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1174, 730)
        Me.Controls.Add(Me.BtnPorClasificacion)
        Me.Controls.Add(Me.BtnPorProveedor)
        Me.Controls.Add(Me.ChartC2T)
        Me.Controls.Add(Me.ChartC2B)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.ChartC1T)
        Me.Controls.Add(Me.ChartC1B)
        Me.Controls.Add(Me.Chart2)
        Me.Controls.Add(Me.BtnCambiarMeta)
        Me.Controls.Add(Me.CmbAnos)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmbMeses)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Chart1)
        Me.Name = "FrmGestionCartera"
        Me.Text = "Gestión de Cartera"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartC1B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartC1T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartC2T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartC2B, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbMeses As System.Windows.Forms.ComboBox
    Friend WithEvents CmbAnos As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnCambiarMeta As System.Windows.Forms.Button
    Friend WithEvents Chart2 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartC1B As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartC1T As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents ChartC2T As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartC2B As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents BtnPorProveedor As System.Windows.Forms.Button
    Friend WithEvents BtnPorClasificacion As System.Windows.Forms.Button
End Class
