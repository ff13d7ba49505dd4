''' <summary>
''' Shows one product's stock movements at one branch up to a cutoff date, with a running balance.
''' CargaMovimiento fills the two header labels with the branch and product names, then runs one SQL
''' batch that signs each document line's quantity and totals it in date order. It loads the result
''' into the grid, with an arrow image for each row's direction. The Load handler does nothing, so
''' the grid is filled only when CargaMovimiento is called.
''' </summary>
Public Class FrmCardex

    Private Sub FrmCardex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Sub CargaMovimiento(ByVal Sucursal As String, ByVal Codigo As String, ByVal FechaTope As Date)
        Dim tablaC As New clsTablaQUERYConsultaSaldo With {.ConnectionString = ModuloGeneral.sConexion}
        Dim tablaP As clsTablaMAEPR
        Dim tablaS As clsTablaTABSU
        Dim Flechas As Image

        tablaS = New clsTablaTABSU With {.ConnectionString = ModuloGeneral.sConexion}
        ' Single quotes are doubled so the branch code can sit inside the SQL string literal.
        tablaS.EjecutaQry("SELECT * FROM TABSU WHERE KOSU = '" & Sucursal.Replace("'", "''") & "'")
        tablaS.MoveFirst()
        Label1.Text = "Sucursal: " & Sucursal.Trim & " - " & tablaS.NOKOSU.Trim

        tablaP = New clsTablaMAEPR With {.ConnectionString = ModuloGeneral.sConexion}
        tablaP.EjecutaQry("SELECT KOPR, NOKOPR FROM MAEPR WHERE KOPR = '" & Codigo.Trim.Replace("'", "''") & "'")
        tablaP.MoveFirst()
        Label2.Text = "Producto: " & Codigo & " - " & tablaP.NOKOPR.Trim


        ' Clearing first means a repeated call replaces the grid's rows rather than appending to
        ' them.
        DataGridView1.Rows.Clear()
        tablaC.Sucursal = Sucursal
        tablaC.CodigoProducto = Codigo
        tablaC.FechaFinal = FechaTope

        ' BLV and FCV subtract CAPRAD1; GDV, GDI and GTI subtract CAPRCO1; FCC adds CAPRAD1; NCV,
        ' GRC and GRI fall to ELSE and add CAPRCO1. The cursor walks rows by FECHA and IDMAEDDO,
        ' so movements +10, -3 and -2 get SALDO 10, 7 and 5. The date is written as a
        ' year-month-day literal with two-digit month and day.
        tablaC.EjecutaQry("DECLARE @CODIGO NVARCHAR(15) = '" & Codigo.Replace("'", "''") & "' DECLARE @BODEGA NVARCHAR(2) = '" & Sucursal.Replace("'", "''") & "' DECLARE @TABLA TABLE (IDMAEDDO INT,TIPO NVARCHAR(3),NUMERO NVARCHAR(10),CODIGO NVARCHAR(15),CANTIDAD FLOAT,ENTREGADA FLOAT,COMPROMETIDA FLOAT,FECHA DATE,MOVIMIENTO FLOAT,SALDO FLOAT) DECLARE @FECHAS DATE={d '" & FechaTope.Year.ToString & "-" & Format(FechaTope.Month, "00") & "-" & Format(FechaTope.Day, "00") & "'} INSERT INTO @TABLA SELECT IDMAEDDO AS IDMAEDDO,TIDO AS TIPO, NUDO AS NUMERO, KOPRCT AS CODIGO, CAPRCO1 AS CANTIDAD,CAPRAD1 AS ENTREGADA,CAPREX1 AS COMPROMETIDA, FEEMLI AS FECHA, MOVIMIENTO = ( SELECT CASE TIDO  WHEN 'BLV' THEN CAPRAD1*-1 WHEN 'FCV' THEN CAPRAD1*-1 WHEN 'GDV' THEN CAPRCO1*-1 WHEN 'GDI' THEN CAPRCO1*-1 WHEN 'GTI' THEN CAPRCO1*-1 WHEN 'FCC' THEN CAPRAD1 * 1 ELSE CAPRCO1 END ), 0 AS SALDO FROM MAEDDO WHERE FEEMLI <= @FECHAS AND (TIDO IN ('BLV', 'FCV', 'NCV', 'GDV','FCC', 'GDI', 'GRC','GRI','GTI')) AND (KOPRCT = @CODIGO) AND MAEDDO.SULIDO = @BODEGA DECLARE @ULT INT=(SELECT COUNT(*) FROM @TABLA), @CONT INT=0,@TSALDO FLOAT=0,@UID INT SET @UID=(SELECT TOP 1 IDMAEDDO FROM @TABLA ORDER BY FECHA,IDMAEDDO) DECLARE @IDMAEDDO INT,@TIPO NVARCHAR(3),@NUMERO NVARCHAR(10),@COD NVARCHAR,@CANTIDAD FLOAT,@ENTREGADA FLOAT,@COMPROMETIDA FLOAT,@FECHA DATE,@MOVIMIENTO FLOAT,@SALDO FLOAT DECLARE MICURSOR CURSOR FOR SELECT * FROM @TABLA ORDER BY FECHA,IDMAEDDO OPEN MICURSOR FETCH MICURSOR INTO @IDMAEDDO, @TIPO,@NUMERO,@COD,@CANTIDAD,@ENTREGADA,@COMPROMETIDA,@FECHA,@MOVIMIENTO,@SALDO WHILE @@FETCH_STATUS=0 BEGIN SET @TSALDO+=@MOVIMIENTO UPDATE @TABLA SET SALDO=@TSALDO WHERE IDMAEDDO=@IDMAEDDO FETCH MICURSOR INTO @IDMAEDDO, @TIPO,@NUMERO,@COD,@CANTIDAD,@ENTREGADA,@COMPROMETIDA,@FECHA,@MOVIMIENTO,@SALDO END CLOSE MICURSOR DEALLOCATE MICURSOR SELECT * FROM @TABLA ORDER BY FECHA,IDMAEDDO")
        tablaC.MoveFirst()

        While Not tablaC.EOF
            ' Image 1 marks positive movements, image 0 negative ones and image 2 zero.
            If tablaC.MOVIMIENTO > 0 Then
                Flechas = ImageList1.Images(1)
            Else
                If tablaC.MOVIMIENTO < 0 Then
                    Flechas = ImageList1.Images(0)
                Else
                    Flechas = ImageList1.Images(2)
                End If
            End If
            ' The value order must match the grid's column order, and the date uses the current
            ' culture's short format.
            DataGridView1.Rows.Add(New Object() {tablaC.TIPO.Trim, tablaC.NUMERO, Sucursal, FormatDateTime(tablaC.FECHA, DateFormat.ShortDate), tablaC.CANTIDAD, tablaC.MOVIMIENTO, Flechas, tablaC.SALDO})
            tablaC.MoveNext()
        End While
    End Sub
End Class
