' Charts purchasing figures for a year and month picked in two combo boxes, reading the database
' through table wrapper classes. A bar chart compares a monthly goal against order, purchase and
' sales totals in millions. A pie chart breaks the month's orders down by product family or by
' supplier. A second bar and pie pair per buyer is browsed two buyers at a time with a scroll bar.
' Picking a year refills the months, and picking a month reloads the goal and rebuilds every
' chart. The buyer charts read the cCompras collection and Chart1's order total, so both must be
' filled first, and MostrarXClasificacion picks the breakdown for both pie sets.
Option Explicit On
Imports GComunes.TratamientoArchivos
Imports System.IO
Imports System.IO.Path
Imports System.Windows.Forms.DataVisualization.Charting
Public Class FrmGestionCartera


    ''' <summary>
    ''' Monthly goal in millions, matching the prompt in BtnCambiarMeta_Click, drawn as the first
    ''' bar of Chart1; it must be loaded before GeneraGraficoBarraGeneral runs.
    ''' </summary>
    Private vMeta As Double = 0
    ''' <summary>
    ''' Shared wrapper for the header-total queries in GeneraGraficoBarraGeneral; each result is
    ''' read right after its query, before the next one runs.
    ''' </summary>
    Private tDocumentos As New clsTablaMAEEDO With {.ConnectionString = sConexion}
    ''' <summary>
    ''' Folder that holds Metas.dat, where goals are stored per year and month.
    ''' </summary>
    Private sDatosUsuario As String = Application.UserAppDataPath
    ''' <summary>
    ''' One ClsComprasXFuncionario per buyer, keyed by buyer code and added in descending total
    ''' order; ActualizaGraficos reads it by 1-based position from the scroll bar.
    ''' </summary>
    Private cCompras As New Collection
    ''' <summary>
    ''' True breaks pies down by product family (TABFM), False by supplier; the two breakdown
    ''' buttons switch it.
    ''' </summary>
    Private MostrarXClasificacion As Boolean = True
    ''' <summary>
    ''' Selecting the first year inside LlenaComboAnos fires the year handler, then the month
    ''' handler when that year has months, so every chart, buyer charts included, is already built
    ''' before the next lines run; the later calls rebuild the goal and the two general charts for
    ''' the same selection.
    ''' </summary>
    Private Sub FrmGestionCartera_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LlenaComboAnos()

        vMeta = CargaValorMeta(nMes(CmbMeses.Text), CmbAnos.Text)

        GeneraGraficoBarraGeneral()

        GeneraGraficoTortaGeneral()


    End Sub

    ''' <summary>
    ''' Stores the goal in Metas.dat with the year as section and the month as key, e.g. goal 150
    ''' for March 2024 goes to section "2024", key "3". The file is created empty when absent before
    ''' the write.
    ''' </summary>
    Private Sub GrabaValorMeta(ByVal vMonth As Integer, ByVal vYear As Integer, ByVal Meta As Double)
        Dim Ini As New cIniArray
        If Not File.Exists(Combine(sDatosUsuario, "Metas.dat")) Then
            File.CreateText(Combine(sDatosUsuario, "Metas.dat")).Close()
        End If
        Ini.IniWrite(Combine(sDatosUsuario, "Metas.dat"), vYear.ToString, vMonth.ToString, Meta.ToString())
    End Sub

    ''' <summary>
    ''' Reads section year, key month, with "0" as default, so a month with no stored goal gives 0.
    ''' When Metas.dat is absent it is created empty and 0 is returned, so later reads and writes
    ''' find the file.
    ''' </summary>
    Private Function CargaValorMeta(ByVal vMonth As Integer, ByVal vYear As Integer) As Double
        Dim ValorMeta As Double = 0
        Dim Ini As New cIniArray
        If File.Exists(Combine(sDatosUsuario, "Metas.dat")) Then
            ValorMeta = Ini.IniGet(Combine(sDatosUsuario, "Metas.dat"), vYear.ToString, vMonth.ToString, "0")
        Else
            File.CreateText(Combine(sDatosUsuario, "Metas.dat")).Close()
        End If

        Return ValorMeta
    End Function

    ''' <summary>
    ''' Fills the year combo with each distinct document year in MAEEDO, newest first, so index 0 is
    ''' the latest year. Null dates become 0 through COALESCE and are skipped; at least one dated
    ''' document is needed, since index 0 is selected afterwards.
    ''' </summary>
    Private Sub LlenaComboAnos()
        Dim tTabla As New clsTablaMAEEDO With {.ConnectionString = sConexion}

        With tTabla

            .EjecutaQry("SELECT DISTINCT COALESCE(YEAR(FEEMDO),0) AS PRIMEROS FROM MAEEDO ORDER BY PRIMEROS DESC")

            CmbAnos.Items.Clear()

            For Each obj As DataRow In .Datos.Rows
                If obj(0) > 0 Then
                    CmbAnos.Items.Add(obj(0))
                End If

            Next
            ' Selecting an item fires CmbAnos_SelectedIndexChanged, which starts the month fill
            ' and the chart build.
            CmbAnos.SelectedIndex = 0

        End With
    End Sub

    ''' <summary>
    ''' Lists only months that have OCC documents in the given year, newest first, as Spanish names;
    ''' month number n maps to Meses(n - 1), e.g. 3 gives "Marzo". When the year has no such months
    ''' nothing is selected, so no month handler runs and the charts keep their previous content.
    ''' </summary>
    Private Sub LlenaComboMeses(ByVal vYear As Integer)

        Dim tTabla As New clsTablaMAEEDO With {.ConnectionString = sConexion}
        Dim Meses() As String = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}

        With tTabla

            .EjecutaQry("SELECT DISTINCT MONTH(FEEMDO) AS PRIMEROS FROM MAEEDO WHERE TIDO = 'OCC' AND YEAR(FEEMDO) = " & vYear.ToString & " ORDER BY PRIMEROS DESC")

            CmbMeses.Items.Clear()

            For Each obj As DataRow In .Datos.Rows
                If obj(0) > 0 Then
                    CmbMeses.Items.Add(Meses(obj(0) - 1))
                End If

            Next

            If CmbMeses.Items.Count > 0 Then
                ' Selecting the first (latest) month fires CmbMeses_SelectedIndexChanged, which
                ' rebuilds all charts.
                CmbMeses.SelectedIndex = 0
            End If


        End With

    End Sub

    ''' <summary>
    ''' Maps a Spanish month name to 1..12 by linear search over the same list used by
    ''' LlenaComboMeses, e.g. "Marzo" stops at x = 2 and returns 3. A name not in the list, such as
    ''' empty text, returns 0.
    ''' </summary>
    Private Function nMes(ByVal sMes As String) As Integer
        Dim Meses() As String = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}
        Dim n As Integer = 0
        Dim x As Integer = 0
        Do
            If sMes = Meses(x) Then
                n = x + 1
                Exit Do
            End If
            x += 1
        Loop Until x > 11
        Return n
    End Function

    ''' <summary>
    ''' Rebuilds Chart2 as a pie of the month's OCC line values (VANELI). The month total is queried
    ''' first and used as the denominator of every legend percentage, then the slices come from
    ''' either a per-family or a per-supplier query according to MostrarXClasificacion.
    ''' </summary>
    Private Sub GeneraGraficoTortaGeneral()

        Dim tTabla As New clsTablaMAEDDO With {.ConnectionString = sConexion}
        Dim vTotalMes As Double
        With tTabla
            Chart2.Series.Clear()
            Chart2.ResetAutoValues()
            .EjecutaQry("SELECT SUM(VANELI) FROM MAEDDO WHERE TIDO='OCC' AND YEAR(MAEDDO.FEEMLI)=" & CmbAnos.Text & " AND MONTH(MAEDDO.FEEMLI)=" & Format("00", CStr(nMes(CmbMeses.Text))))

            ' Month total of OCC lines; each slice legend shows its share of this value.
            vTotalMes = .Datos.Rows(0)(0)


            ' Family mode: a cursor walks every TABFM row and sums the month's OCC lines whose
            ' product (MAEPR.FMPR) belongs to that family. FETCH INTO needs TABFM to have exactly
            ' the two columns read into @SUPERFAMILIA and @NOMBRE. The SELECT DISTINCT over the
            ' month's lines yields one row per family when the month has lines, and none
            ' otherwise. Families with a zero sum are deleted, and the rest come back largest
            ' first.
            If MostrarXClasificacion Then
                .EjecutaQry("DECLARE @TABLA AS TABLE(SUPERFAMILIA NVARCHAR(4),NOMBRE NVARCHAR(50),VENTA FLOAT) " & _
                            "DECLARE @SUPERFAMILIA NVARCHAR(4),@NOMBRE NVARCHAR(50) " & _
                            "DECLARE MICURSOR CURSOR FOR SELECT * FROM TABFM " & _
                            "DECLARE @YEAR INT=" & CmbAnos.Text & " " & _
                            "DECLARE @MONTH INT=" & Format("00", CStr(nMes(CmbMeses.Text))) & " " &
                            "OPEN MICURSOR FETCH MICURSOR INTO @SUPERFAMILIA,@NOMBRE WHILE @@FETCH_STATUS=0 BEGIN INSERT INTO @TABLA SELECT DISTINCT @SUPERFAMILIA AS SUPERFAMILIA, @NOMBRE, COALESCE( (SELECT  SUM(MAEDDO.VANELI) FROM MAEDDO INNER JOIN MAEPR ON MAEDDO.KOPRCT = MAEPR.KOPR WHERE MAEDDO.TIDO='OCC' AND YEAR(MAEDDO.FEEMLI)=@YEAR AND MONTH(MAEDDO.FEEMLI)=@MONTH AND MAEPR.FMPR=@SUPERFAMILIA),0) AS NETO FROM MAEDDO WHERE TIDO='OCC' AND YEAR(FEEMLI)=@YEAR AND MONTH(FEEMLI)=@MONTH " & _
                            "FETCH MICURSOR INTO @SUPERFAMILIA,@NOMBRE END CLOSE MICURSOR DEALLOCATE MICURSOR DELETE FROM @TABLA WHERE VENTA=0 SELECT * FROM @TABLA ORDER BY VENTA DESC")
                Dim Proveedores As Series = Chart2.Series.Add("SUPERFAMILIAS")

                For Each row As DataRow In tTabla.Datos.Rows
                    Proveedores.ChartType = SeriesChartType.Pie
                    With Proveedores.Points.Add(row("VENTA"))
                        ' Percentage of the month total plus the family name, e.g. 25,000,000 of
                        ' 100,000,000 gives "25.00% - name"; the slice label is the amount in
                        ' millions, here 25.
                        .LegendText = Format(row("VENTA") / vTotalMes, "0.00%") & " - " & row("NOMBRE").ToString.Trim
                        .LegendToolTip = FormatNumber(row("VENTA"), 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .Label = FormatNumber(row("VENTA") / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .LabelFormat = "#,##0"
                        .ToolTip = FormatNumber(row("VENTA"), 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                    End With

                Next
            Else
                ' Supplier mode: collects each distinct ENDOFI among the month's OCC lines with
                ' its MAEEN name, then sums each supplier's lines through a cursor, returning them
                ' largest first. Unlike family mode, zero sums are not removed here.
                .EjecutaQry("DECLARE @TABLA AS TABLE(ENTIDAD NVARCHAR(15),NOMBRE NVARCHAR(50),COMPRA FLOAT) " & _
                            "DECLARE @ENTIDADES AS TABLE(ENTIDAD NVARCHAR(15),NOMBRE NVARCHAR(50)) " & _
                            "DECLARE @ENTIDAD NVARCHAR(15),@NOMBRE NVARCHAR(50) DECLARE @YEAR INT=" & CmbAnos.Text & " " & _
                            "DECLARE @MONTH INT=" & nMes(CmbMeses.Text).ToString & " " & _
                            "INSERT INTO @ENTIDADES SELECT DISTINCT ENDOFI,(SELECT NOKOEN FROM MAEEN WHERE KOEN=ENDOFI) AS NOMBRE  FROM MAEDDO WHERE TIDO='OCC' AND YEAR(FEEMLI)=@YEAR AND MONTH(FEEMLI)=@MONTH " & _
                            "DECLARE MICURSOR CURSOR FOR SELECT * FROM @ENTIDADES OPEN MICURSOR FETCH MICURSOR INTO @ENTIDAD,@NOMBRE WHILE @@FETCH_STATUS=0 BEGIN INSERT INTO @TABLA SELECT DISTINCT @ENTIDAD AS ENTIDAD, @NOMBRE AS NOMBRE, COALESCE( (SELECT SUM(M.VANELI) FROM MAEDDO AS M WHERE M.TIDO='OCC' AND YEAR(M.FEEMLI)=@YEAR AND MONTH(M.FEEMLI)=@MONTH AND M.ENDOFI=@ENTIDAD),0) AS NETO FETCH MICURSOR INTO @ENTIDAD,@NOMBRE END " & _
                            "CLOSE MICURSOR DEALLOCATE MICURSOR SELECT * FROM @TABLA ORDER BY COMPRA DESC")
                Dim Proveedores As Series = Chart2.Series.Add("PROVEEDORES")

                Dim ProveedoresOtros As Double = 0
                Dim i As Integer = 0

                For Each row As DataRow In tTabla.Datos.Rows

                    ' Only the nine largest suppliers get their own slice; every later row is
                    ' added into ProveedoresOtros. E.g. 12 suppliers give 9 slices plus one
                    ' "Otros" slice holding rows 10 to 12.
                    If i < 9 Then
                        Proveedores.ChartType = SeriesChartType.Pie
                        With Proveedores.Points.Add(row("COMPRA"))
                            .LegendText = Format(row("COMPRA") / vTotalMes, "0.00%") & " - " & row("NOMBRE").ToString.Trim
                            .LegendToolTip = FormatNumber(row("COMPRA"), 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                            .Label = FormatNumber(row("COMPRA") / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                            .LabelFormat = "#,##0"
                            .ToolTip = FormatNumber(row("COMPRA"), 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        End With

                    Else
                        ProveedoresOtros += row("COMPRA")
                    End If
                    i += 1
                Next
                ' The "Otros" slice appears only when more than nine suppliers exist and the
                ' remainder is positive.
                If ProveedoresOtros > 0 Then
                    Proveedores.ChartType = SeriesChartType.Pie
                    With Proveedores.Points.Add(ProveedoresOtros)
                        .LegendText = Format(ProveedoresOtros / vTotalMes, "0.00%") & " - Otros"
                        .LegendToolTip = FormatNumber(ProveedoresOtros, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .Label = FormatNumber(ProveedoresOtros / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .LabelFormat = "#,##0"
                        .ToolTip = FormatNumber(ProveedoresOtros, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                    End With

                End If


            End If
        End With

        Chart2.EndInit()

    End Sub

    ''' <summary>
    ''' Builds one ClsComprasXFuncionario per buyer (KOFULIDO) with OCC lines in the selected month.
    ''' Each holds the buyer's total, line count, and both breakdowns, by family and by supplier, so
    ''' ActualizaGraficos can draw either without querying. It runs one buyer query plus two queries
    ''' per buyer, then sizes the scroll bar and draws the first pair.
    ''' </summary>
    Private Sub GeneraGraficosCompradores()


        Dim tTABFU As New clsTablaTABFU With {.ConnectionString = sConexion}
        Dim tQC As New clsTablaQUERYCOMPRASFUNCIONARIO With {.ConnectionString = sConexion}
        Dim tDDO As New clsTablaMAEDDO With {.ConnectionString = sConexion}
        Dim tMAEEN As New clsTablaMAEEN With {.ConnectionString = sConexion}

        Dim nMonth As Integer = nMes(CmbMeses.Text)

        With tTABFU

            ' TABFU is loaded before the loop because each buyer's name is looked up in it by
            ' code.
            .RecargaDatosTabla()

            With tQC

                ' One row per buyer: MONTO is the sum of that buyer's OCC line values and CANTIDAD
                ' is the number of such lines, both limited to the selected month and ordered by
                ' MONTO, largest first.
                .EjecutaQry("SELECT DISTINCT KOFULIDO,(SELECT SUM(VANELI) FROM MAEDDO WHERE TIDO='OCC' AND YEAR(FEEMLI)=" & CmbAnos.Text & " AND MONTH(FEEMLI)=" & nMonth.ToString & " AND M.KOFULIDO=MAEDDO.KOFULIDO) AS MONTO,(SELECT COUNT(KOFULIDO) FROM MAEDDO WHERE TIDO='OCC' AND YEAR(FEEMLI)=" & CmbAnos.Text & " AND MONTH(FEEMLI)=" & nMonth.ToString & " AND M.KOFULIDO=MAEDDO.KOFULIDO) AS CANTIDAD FROM MAEDDO AS M WHERE TIDO='OCC' AND YEAR(FEEMLI)=" & CmbAnos.Text & " AND MONTH(FEEMLI)=" & nMonth.ToString & " ORDER BY MONTO DESC")
                .MoveFirst()
                cCompras.Clear()
                Dim COl As ClsComprasXFuncionario
                Do Until .EOF
                    COl = New ClsComprasXFuncionario
                    tTABFU.Buscar(.KOFULIDO.Trim, "KOFU")
                    COl.Nombre = tTABFU.NOKOFU.Trim
                    COl.Codigo = tTABFU.KOFU.Trim
                    COl.Month = nMonth
                    COl.Year = CmbAnos.Text
                    COl.Total = .MONTO
                    COl.Cantidad = .CANTIDAD

                    ' Same per-family cursor as the general pie, restricted to this buyer through
                    ' @FUNC. Quotes in the code are doubled so they stay inside the SQL literal.
                    ' @FUNC holds at most three characters, so the filter matches codes of that
                    ' length.
                    tDDO.EjecutaQry("DECLARE @TABLA AS TABLE(SUPERFAMILIA NVARCHAR(4),NOMBRE NVARCHAR(50),COMPRA FLOAT) " & _
                                    "DECLARE @SUPERFAMILIAS AS TABLE(SUPERFAMILIA NVARCHAR(4),NOMBRE NVARCHAR(50)) " & _
                                    "DECLARE @SUPERFAMILIA NVARCHAR(4),@NOMBRE NVARCHAR(50) " & _
                                    "DECLARE @FUNC NVARCHAR(3)='" & COl.Codigo.Replace("'", "''") & "' " & _
                                    "DECLARE @YEAR INT=" & CmbAnos.Text & " " & _
                                    "DECLARE @MONTH INT=" & nMonth.ToString & " " & _
                                    "INSERT INTO @SUPERFAMILIAS SELECT  DISTINCT  MAEPR.FMPR, TABFM.NOKOFM FROM MAEDDO INNER JOIN MAEPR ON MAEDDO.KOPRCT = MAEPR.KOPR INNER JOIN TABFM ON MAEPR.FMPR = TABFM.KOFM WHERE TIDO='OCC' AND YEAR(MAEDDO.FEEMLI)=@YEAR AND MONTH(MAEDDO.FEEMLI)=@MONTH AND MAEDDO.KOFULIDO=@FUNC " & _
                                    "DECLARE MICURSOR CURSOR FOR SELECT * FROM TABFM OPEN MICURSOR FETCH MICURSOR INTO @SUPERFAMILIA,@NOMBRE WHILE @@FETCH_STATUS=0 BEGIN INSERT INTO @TABLA SELECT DISTINCT @SUPERFAMILIA AS SUPERFAMILIA, @NOMBRE, COALESCE( (SELECT  SUM(MAEDDO.VANELI) FROM MAEDDO INNER JOIN MAEPR ON MAEDDO.KOPRCT = MAEPR.KOPR WHERE MAEDDO.TIDO='OCC' AND YEAR(MAEDDO.FEEMLI)=@YEAR AND MONTH(MAEDDO.FEEMLI)=@MONTH AND MAEPR.FMPR=@SUPERFAMILIA AND MAEDDO.KOFULIDO=@FUNC),0) AS NETO FROM MAEDDO WHERE TIDO='OCC' AND YEAR(FEEMLI)=@YEAR AND MONTH(FEEMLI)=@MONTH " & _
                                    "FETCH MICURSOR INTO @SUPERFAMILIA,@NOMBRE END CLOSE MICURSOR DEALLOCATE MICURSOR DELETE FROM @TABLA WHERE COMPRA=0 SELECT * FROM @TABLA ORDER BY COMPRA DESC")
                    Dim Y As ClsMontosCompra

                    For Each row As DataRow In tDDO.Datos.Rows
                        Y = New ClsMontosCompra
                        ' Nombre and Codigo both take the family code; Descripcion carries the
                        ' family name used in legends.
                        Y.Nombre = row("SUPERFAMILIA")
                        Y.Codigo = row("SUPERFAMILIA")
                        Y.Descripcion = row("NOMBRE")
                        Y.Monto = row("COMPRA")
                        COl.ComprasXClasificacion.Add(Y)
                    Next

                    ' Same per-supplier cursor as the general pie, restricted to this buyer's
                    ' lines.
                    tDDO.EjecutaQry("DECLARE @TABLA AS TABLE(ENTIDAD NVARCHAR(15),NOMBRE NVARCHAR(50),COMPRA FLOAT) " & _
                                    "DECLARE @ENTIDADES AS TABLE(ENTIDAD NVARCHAR(15),NOMBRE NVARCHAR(50)) " & _
                                    "DECLARE @ENTIDAD NVARCHAR(15),@NOMBRE NVARCHAR(50) " & _
                                    "DECLARE @FUNC NVARCHAR(3)='" & COl.Codigo.Replace("'", "''") & "' " & _
                                    "DECLARE @YEAR INT=" & CmbAnos.Text & " " & _
                                    "DECLARE @MONTH INT=" & nMonth.ToString & " " & _
                                    "INSERT INTO @ENTIDADES SELECT DISTINCT ENDOFI,(SELECT NOKOEN FROM MAEEN WHERE KOEN=ENDOFI) AS NOMBRE  FROM MAEDDO WHERE TIDO='OCC' AND YEAR(FEEMLI)=@YEAR AND MONTH(FEEMLI)=@MONTH AND KOFULIDO=@FUNC " & _
                                    "DECLARE MICURSOR CURSOR FOR SELECT * FROM @ENTIDADES OPEN MICURSOR FETCH MICURSOR INTO @ENTIDAD,@NOMBRE WHILE @@FETCH_STATUS=0 BEGIN INSERT INTO @TABLA SELECT DISTINCT @ENTIDAD AS ENTIDAD, @NOMBRE AS NOMBRE, COALESCE( (SELECT SUM(M.VANELI) FROM MAEDDO AS M WHERE M.TIDO='OCC' AND YEAR(M.FEEMLI)=@YEAR AND MONTH(M.FEEMLI)=@MONTH AND M.ENDOFI=@ENTIDAD AND M.KOFULIDO=@FUNC),0) AS NETO FETCH MICURSOR INTO @ENTIDAD,@NOMBRE END " & _
                                    "CLOSE MICURSOR DEALLOCATE MICURSOR SELECT * FROM @TABLA ORDER BY COMPRA DESC")

                    For Each row As DataRow In tDDO.Datos.Rows
                        Y = New ClsMontosCompra
                        Y.Nombre = row("ENTIDAD").ToString.Trim
                        Y.Codigo = row("ENTIDAD").ToString.Trim
                        Y.Descripcion = row("NOMBRE").ToString.Trim
                        Y.Monto = row("COMPRA")
                        COl.ComprasXProveedor.Add(Y)
                    Next

                    ' Keyed by buyer code; DISTINCT KOFULIDO in the buyer query gives one entry
                    ' per code, which the keyed Add requires.
                    cCompras.Add(COl, COl.Codigo)
                    .MoveNext()
                Loop

                ' The second chart pair is shown only when at least two buyers exist, since it
                ' displays the buyer after the current one.
                If .Count < 2 Then
                    ChartC2B.Visible = False
                    ChartC2T.Visible = False
                Else
                    ChartC2B.Visible = True
                    ChartC2T.Visible = True
                End If

                ' Scroll position p shows buyers p + 1 and p + 2; e.g. with 5 buyers the maximum
                ' is 4 and position 0 shows the two largest.
                HScrollBar1.Maximum = .Count - 1

                ' Returns to the first pair, since the new buyer list may be shorter than the old
                ' position.
                If HScrollBar1.Value > 0 Then
                    HScrollBar1.Value = 0
                End If

                ActualizaGraficos()
            End With

        End With

    End Sub

    ''' <summary>
    ''' Fills Chart1's four bars for the selected month: series 0 the goal, series 1 the OCC order
    ''' total, series 2 the purchase net, series 3 the sales total. All values except the goal are
    ''' divided by 1,000,000, so every bar is in millions.
    ''' </summary>
    Private Sub GeneraGraficoBarraGeneral()

        Dim tTabla As New clsTablaQUERYCOMPRASPERIODO With {.ConnectionString = sConexion}
        Dim Mes As Integer = nMes(CmbMeses.Text)

        With tTabla
            ' Collects the month's FCC and GRC lines with TIPR 'FPN', taking ENDOFI as entity or
            ' ENDO when ENDOFI is null or blank. It then collects the previous month's FCC lines.
            ' For March 2024 the ranges are 2024-03-01..2024-03-31, then 2024-02-01..2024-02-29
            ' after the two SETs. Each GRC line is deleted when a line in this month or an FCC
            ' line from last month points to it (TIPADRE 'GRC', NUPADRE its number) with the same
            ' product and entity, so a delivery and its invoice are not counted twice. Net, tax
            ' and gross are returned summed per entity.
            .EjecutaQry("DECLARE @FINI DATE={d '" & CmbAnos.Text & "-" & Format(nMes(CmbMeses.Text), "00") & "-01'} " & _
                        "DECLARE @FFIN DATE={d '" & CmbAnos.Text & "-" & Format(nMes(CmbMeses.Text), "00") & "-" & Format(UltDiaMes(nMes(CmbMeses.Text), CmbAnos.Text), "00") & "'} " & _
                        "DECLARE @TABLA AS TABLE(IDMAEDDO INTEGER,TIDO NVARCHAR(3),NUDO NVARCHAR(10),ENTIDAD NVARCHAR(15),NOMBRE NVARCHAR(50),KOPRCT NVARCHAR(15), NETO FLOAT,IVA FLOAT,BRUTO FLOAT, TIPADRE NVARCHAR(3),NUPADRE NVARCHAR(10)) " & _
                         "DECLARE @ANTERIOR AS TABLE(IDMAEDDO INTEGER,TIDO NVARCHAR(3),NUDO NVARCHAR(10),ENTIDAD NVARCHAR(15),NOMBRE NVARCHAR(50),KOPRCT NVARCHAR(15), NETO FLOAT,IVA FLOAT,BRUTO FLOAT, TIPADRE NVARCHAR(3),NUPADRE NVARCHAR(10)) " & _
                        "DECLARE @IDMAEDDO FLOAT, @TIDO NVARCHAR(3), @NUDO NVARCHAR(10),@ENTIDAD NVARCHAR(15),@CODIGO NVARCHAR(15) " & _
                        "INSERT INTO @TABLA SELECT IDMAEDDO,TIDO,NUDO,(CASE COALESCE(ENDOFI,' ') WHEN ' ' THEN ENDO ELSE ENDOFI END) AS ENTIDAD,' ',KOPRCT,VANELI,VAIVLI,VABRLI,TIDOPA,NUDOPA FROM MAEDDO WHERE FEEMLI BETWEEN @FINI AND @FFIN AND TIDO IN('FCC','GRC') AND TIPR='FPN' " & _
                        "SET @FFIN=DATEADD(DAY,-1,@FINI) " & _
                        "SET @FINI=DATEADD(MONTH,-1,@FINI) " & _
                        "INSERT INTO @ANTERIOR SELECT IDMAEDDO,TIDO,NUDO,(CASE COALESCE(ENDOFI,' ') WHEN ' ' THEN ENDO ELSE ENDOFI END) AS ENTIDAD,' ',KOPRCT,VANELI,VAIVLI,VABRLI,TIDOPA,NUDOPA FROM MAEDDO WHERE FEEMLI BETWEEN @FINI AND @FFIN AND TIDO IN('FCC') AND TIPR='FPN' " & _
                        "DECLARE MICURSOR CURSOR FOR SELECT IDMAEDDO,TIDO,NUDO,ENTIDAD,KOPRCT FROM @TABLA OPEN MICURSOR FETCH MICURSOR INTO @IDMAEDDO,@TIDO,@NUDO,@ENTIDAD,@CODIGO WHILE @@FETCH_STATUS=0 " & _
                        "BEGIN IF @TIDO='GRC' BEGIN IF (SELECT COUNT(NUDO) FROM @TABLA WHERE TIPADRE='GRC' AND NUPADRE =@NUDO AND KOPRCT=@CODIGO AND ENTIDAD=@ENTIDAD)>0 DELETE FROM @TABLA WHERE IDMAEDDO=@IDMAEDDO " & _
                        "IF (SELECT COUNT(NUDO) FROM @ANTERIOR WHERE TIPADRE='GRC' AND NUPADRE =@NUDO AND KOPRCT=@CODIGO AND ENTIDAD=@ENTIDAD)>0 DELETE FROM @TABLA WHERE IDMAEDDO=@IDMAEDDO " & _
                        "END FETCH MICURSOR INTO @IDMAEDDO,@TIDO,@NUDO,@ENTIDAD,@CODIGO END " & _
                        "SELECT DISTINCT ENTIDAD,(SELECT NOKOEN FROM MAEEN WHERE KOEN=ENTIDAD) AS NOMBRE,(SELECT SUM(NETO) FROM @TABLA WHERE ENTIDAD=M.ENTIDAD ) AS NETO,(SELECT SUM(IVA) FROM @TABLA WHERE ENTIDAD=M.ENTIDAD ) AS IVA,(SELECT SUM(BRUTO) FROM @TABLA WHERE ENTIDAD=M.ENTIDAD ) AS BRUTO  FROM @TABLA AS M ORDER BY BRUTO DESC")
            Chart1.ResetAutoValues()
            ' The goal is already in millions, so it is drawn as entered.
            Chart1.Series(0).Points(0).YValues(0) = vMeta
            Chart1.Series(0).Points(0).Label = vMeta


            ' Header net total of the month's OCC documents, shown as series 1; ActualizaGraficos
            ' copies this value into each buyer bar chart.
            tDocumentos.EjecutaQry("SELECT SUM(VANEDO) FROM MAEEDO WHERE TIDO='OCC' AND FEEMDO BETWEEN {d '" & CmbAnos.Text & "-" & Format(Mes, "00") & "-01'} AND {d '" & CmbAnos.Text & "-" & Format(Mes, "00") & "-" & UltDiaMes(Mes, CmbAnos.Text).ToString & "'}")
            Chart1.Series(1).Points(0).YValues(0) = FormatNumber(tDocumentos.Datos.Rows(0)(0) / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)

            tDocumentos.EjecutaQry("SELECT SUM(VANEDO) FROM MAEEDO WHERE TIDO='GRC' AND FEEMDO BETWEEN {d '" & CmbAnos.Text & "-" & Format(Mes, "00") & "-01'} AND {d '" & CmbAnos.Text & "-" & Format(Mes, "00") & "-" & UltDiaMes(Mes, CmbAnos.Text).ToString & "'}")
            Dim VCompra As Double = 0

            ' Net purchases are summed over the per-entity rows. With no rows the sum is DBNull,
            ' the conversion throws, and the catch leaves series 2 with its earlier values.
            Try
                VCompra = .Datos.Compute("SUM(NETO)", "")

                Chart1.Series(2).Points(0).YValues(0) = FormatNumber(VCompra / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                Chart1.Series(2).Points(0).Label = FormatNumber(VCompra / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                Chart1.Series(2).Points(0).ToolTip = "Compras"
            Catch ex As Exception

            End Try


        End With

        ' Sales total from FCV and BLV documents of the month for series 3; a null sum throws in
        ' the Try and leaves series 3 unchanged.
        tDocumentos.EjecutaQry("SELECT SUM(VANEDO) FROM MAEEDO WHERE TIDO IN('FCV','BLV') AND FEEMDO BETWEEN {d '" & CmbAnos.Text & "-" & Format(Mes, "00") & "-01'} AND {d '" & CmbAnos.Text & "-" & Format(Mes, "00") & "-" & UltDiaMes(Mes, CmbAnos.Text).ToString & "'}")


        Try

            Chart1.Series(3).Points(0).YValues(0) = FormatNumber(tDocumentos.Datos.Rows(0)(0) / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
            Chart1.Series(3).Points(0).Label = FormatNumber(tDocumentos.Datos.Rows(0)(0) / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
            Chart1.Series(3).Points(0).ToolTip = "Ventas"

        Catch ex As Exception

        End Try

        Chart1.EndInit()
    End Sub

    Private Function Mes(ByVal s As String) As Integer
        If s = CmbMeses.Text Then
            Return -1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Refilling the months selects the newest one, which triggers the full chart rebuild through
    ''' the month handler.
    ''' </summary>
    Private Sub CmbAnos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbAnos.SelectedIndexChanged
        LlenaComboMeses(CmbAnos.Text)
    End Sub

    ''' <summary>
    ''' The goal is loaded before the bar chart that draws it. The buyer charts come last because
    ''' ActualizaGraficos copies the order total from Chart1.
    ''' </summary>
    Private Sub CmbMeses_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbMeses.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        vMeta = CargaValorMeta(nMes(CmbMeses.Text), CmbAnos.Text)
        GeneraGraficoBarraGeneral()
        GeneraGraficoTortaGeneral()
        GeneraGraficosCompradores()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The goal is typed in millions, e.g. "150" is stored under the selected year and month and
    ''' drawn beside totals divided by 1,000,000. A non-numeric entry or a cancelled box keeps the
    ''' previous goal, but the bar chart is still redrawn.
    ''' </summary>
    Private Sub BtnCambiarMeta_Click(sender As Object, e As EventArgs) Handles BtnCambiarMeta.Click
        Dim nNuevaMeta As String = InputBox("Meta para el mes seleccionado (Millones)", "Meta de " & CmbMeses.Text & "-" & CmbAnos.Text)
        If IsNumeric(nNuevaMeta) Then
            vMeta = Convert.ToDouble(nNuevaMeta)
            GrabaValorMeta(nMes(CmbMeses.Text), CmbAnos.Text, vMeta)
        End If
        GeneraGraficoBarraGeneral()
    End Sub

    ''' <summary>
    ''' Redraws the two buyer pairs for the new scroll position from cCompras without querying
    ''' again.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles HScrollBar1.Scroll
        ActualizaGraficos()
    End Sub

    ''' <summary>
    ''' Draws the buyer at scroll position + 1 on the ChartC1 pair and the next buyer on the ChartC2
    ''' pair. Each bar chart sets the buyer's total in millions beside the month's OCC total taken
    ''' from Chart1 series 1, so GeneraGraficoBarraGeneral must have run first. Pie percentages are
    ''' shares of that buyer's own total, not of the month.
    ''' </summary>
    Private Sub ActualizaGraficos()

        Dim Mes As Integer = nMes(CmbMeses.Text)
        Dim Compras As ClsComprasXFuncionario = cCompras(HScrollBar1.Value + 1)
        ChartC1B.Titles(0).Text = "Compras de " & Compras.Nombre
        ChartC1B.ResetAutoValues()
        ChartC1B.Series(0).Points(0).YValues(0) = Chart1.Series(1).Points(0).YValues(0)
        ChartC1B.Series(1).Points(0).ToolTip = Compras.Cantidad.ToString() & " Productos Comprados"
        ChartC1B.Series(1).Points(0).YValues(0) = FormatNumber(Compras.Total / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
        ChartC1B.EndInit()

        ChartC1T.Series.Clear()
        ChartC1T.ResetAutoValues()

        Dim Line As Series
        If MostrarXClasificacion Then
            Line = ChartC1T.Series.Add("SUPERFAMILIAS")
            ChartC1T.Titles(0).Text = "Compras por SuperFamilias"


            ' Denominator for this buyer's family percentages; zero-amount families were already
            ' removed in the query.
            Dim TotalCompras As Double = 0
            For Each item As ClsMontosCompra In Compras.ComprasXClasificacion
                TotalCompras += item.Monto
            Next

            For Each item As ClsMontosCompra In Compras.ComprasXClasificacion
                Line.ChartType = SeriesChartType.Pie
                With Line.Points.Add(item.Monto)
                    .LegendText = Format(item.Monto / TotalCompras, "0.00%") & " - " & item.Descripcion.Trim
                    .LegendToolTip = FormatNumber(item.Monto, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                    .Label = FormatNumber(item.Monto / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                    .LabelFormat = "#,##0"
                    .ToolTip = FormatNumber(item.Monto, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                End With
            Next
        Else
            Line = ChartC1T.Series.Add("PROVEEDORES")
            ChartC1T.Titles(0).Text = "Compras Por Proveedor"

            Dim Total As Double = 0
            Dim Contador As Integer = 0
            Dim Otros As Double = 0

            For Each item As ClsMontosCompra In Compras.ComprasXProveedor
                Total += item.Monto
            Next

            For Each item As ClsMontosCompra In Compras.ComprasXProveedor

                ' Same rule as the general pie: nine largest suppliers get slices, the rest go
                ' into "Otros".
                If Contador < 9 Then
                    Line.ChartType = SeriesChartType.Pie
                    With Line.Points.Add(item.Monto)
                        .LegendText = Format(item.Monto / Total, "0.00%") & " - " & item.Descripcion.Trim
                        .LegendToolTip = FormatNumber(item.Monto, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .Label = FormatNumber(item.Monto / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .LabelFormat = "#,##0"
                        .ToolTip = FormatNumber(item.Monto, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                    End With
                Else
                    Otros += item.Monto
                End If

                Contador += 1
            Next
            If Otros > 0 Then
                Line.ChartType = SeriesChartType.Pie
                With Line.Points.Add(Otros)
                    .LegendText = Format(Otros / Total, "0.00%") & " - Otros"
                    .LegendToolTip = FormatNumber(Otros, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                    .Label = FormatNumber(Otros / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                    .LabelFormat = "#,##0"
                    .ToolTip = FormatNumber(Otros, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)

                End With
            End If

        End If
        ChartC1T.EndInit()

        ' The second pair needs a buyer at position + 2, which exists only when the collection has
        ' more than one entry and the scroll position stays below the last.
        If cCompras.Count > 1 Then

            Compras = cCompras(HScrollBar1.Value + 2)

            ChartC2B.Titles(0).Text = "Compras de " & Compras.Nombre
            ChartC2B.ResetAutoValues()
            ChartC2B.Series(0).Points(0).YValues(0) = Chart1.Series(1).Points(0).YValues(0)
            ChartC2B.Series(1).Points(0).ToolTip = Compras.Cantidad.ToString() & " Productos Comprados"
            ChartC2B.Series(1).Points(0).YValues(0) = FormatNumber(Compras.Total / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
            ChartC2B.EndInit()

            ChartC2T.Series.Clear()
            ChartC2T.ResetAutoValues()
            ChartC2T.BeginInit()

            Dim Line2 As New Series
            If MostrarXClasificacion Then
                Line2 = ChartC2T.Series.Add("SUPERFAMILIAS")
                ChartC2T.Titles(0).Text = "Compras por SuperFamilias"


                Dim TotalCompras As Double = 0
                For Each item As ClsMontosCompra In Compras.ComprasXClasificacion
                    TotalCompras += item.Monto
                Next

                For Each item As ClsMontosCompra In Compras.ComprasXClasificacion
                    Line2.ChartType = SeriesChartType.Pie
                    With Line2.Points.Add(item.Monto)
                        .LegendText = Format(item.Monto / TotalCompras, "0.00%") & " - " & item.Descripcion.Trim
                        .LegendToolTip = FormatNumber(item.Monto, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .Label = FormatNumber(item.Monto / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .LabelFormat = "#,##0"
                        .ToolTip = FormatNumber(item.Monto, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                    End With
                Next
            Else
                Line2 = ChartC2T.Series.Add("PROVEEDORES")
                ChartC2T.Titles(0).Text = "Compras Por Proveedor"

                Dim Total As Double = 0
                Dim Contador As Integer = 0
                Dim Otros As Double = 0

                For Each item As ClsMontosCompra In Compras.ComprasXProveedor
                    Total += item.Monto
                Next

                For Each item As ClsMontosCompra In Compras.ComprasXProveedor

                    If Contador < 9 Then
                        Line2.ChartType = SeriesChartType.Pie
                        With Line2.Points.Add(item.Monto)
                            .LegendText = Format(item.Monto / Total, "0.00%") & " - " & item.Descripcion.Trim
                            .LegendToolTip = FormatNumber(item.Monto, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                            .Label = FormatNumber(item.Monto / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                            .LabelFormat = "#,##0"
                            .ToolTip = FormatNumber(item.Monto, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        End With
                    Else
                        Otros += item.Monto
                    End If

                    Contador += 1
                Next
                If Otros > 0 Then
                    Line2.ChartType = SeriesChartType.Pie
                    With Line2.Points.Add(Otros)
                        .LegendText = Format(Otros / Total, "0.00%") & " - Otros"
                        .LegendToolTip = FormatNumber(Otros, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .Label = FormatNumber(Otros / 1000000, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)
                        .LabelFormat = "#,##0"
                        .ToolTip = FormatNumber(Otros, 0, TriState.True, TriState.UseDefault, TriState.UseDefault)

                    End With
                End If

            End If
            ChartC2T.EndInit()

        End If

    End Sub

    ''' <summary>
    ''' Switching to supplier mode shows the button that returns to family mode. Only the pies
    ''' depend on the mode, so the bar chart is not rebuilt. Rebuilding the buyer data also returns
    ''' the scroll bar to the first pair.
    ''' </summary>
    Private Sub BtnPorProveedor_Click(sender As Object, e As EventArgs) Handles BtnPorProveedor.Click
        Me.Cursor = Cursors.WaitCursor
        BtnPorClasificacion.Visible = True
        MostrarXClasificacion = False
        GeneraGraficoTortaGeneral()
        GeneraGraficosCompradores()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Back to family mode; the button hides itself so only the supplier button offers a switch.
    ''' </summary>
    Private Sub BtnPorClasificacion_Click(sender As Object, e As EventArgs) Handles BtnPorClasificacion.Click
        Me.Cursor = Cursors.WaitCursor
        BtnPorClasificacion.Visible = False
        MostrarXClasificacion = True
        GeneraGraficoTortaGeneral()
        GeneraGraficosCompradores()
        Me.Cursor = Cursors.Default
    End Sub

End Class
