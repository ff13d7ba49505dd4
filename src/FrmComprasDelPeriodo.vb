''' <summary>
''' Lists purchases grouped by entity between two picked dates, with a totals row below. On load,
''' the start date is set and the totals row is created in DataGridView2. The button runs
''' GeneraListado, which sends one SQL batch through clsTablaQUERYCOMPRASPERIODO, copies the result
''' rows into DataGridView1 and writes column sums into that totals row.
''' </summary>
Public Class FrmComprasDelPeriodo

    Private Sub BtnGenerar_Click(sender As System.Object, e As System.EventArgs) Handles BtnGenerar.Click
        GeneraListado()
    End Sub

    ''' <summary>
    ''' Collects FCC and GRC lines in the range with TIPR 'FPN', plus FCC lines from a window just
    ''' before it. A GRC line is dropped when a line in either set names it as parent (TIPADRE
    ''' 'GRC', NUPADRE) for the same product and entity. Net, VAT and gross are then summed per
    ''' entity.
    ''' </summary>
    Private Sub GeneraListado()
        Dim Detalle As New clsTablaQUERYCOMPRASPERIODO With {.ConnectionString = ModuloGeneral.sConexion}

        ' The earlier window ends the day before the start and begins one month before it: a start
        ' on the 15th gives the prior month's 15th through the 14th. Entity is ENDOFI unless that
        ' is null or blank, then ENDO.
        Detalle.EjecutaQry("DECLARE @FINI DATE={d '" & DTDesde.Value.Year.ToString & "-" & Format(DTDesde.Value.Month, "00") & "-" & Format(DTDesde.Value.Day, "00") & "'} " & _
            "DECLARE @FFIN DATE={d '" & DTHasta.Value.Year.ToString & "-" & Format(DTHasta.Value.Month, "00") & "-" & Format(DTHasta.Value.Day, "00") & "'} " & _
            "DECLARE @TABLA AS TABLE(IDMAEDDO INTEGER,TIDO NVARCHAR(3),NUDO NVARCHAR(10),ENTIDAD NVARCHAR(15),NOMBRE NVARCHAR(50),KOPRCT NVARCHAR(15), NETO FLOAT,IVA FLOAT,BRUTO FLOAT, TIPADRE NVARCHAR(3),NUPADRE NVARCHAR(10)) " & _
            "DECLARE @ANTERIOR AS TABLE(IDMAEDDO INTEGER,TIDO NVARCHAR(3),NUDO NVARCHAR(10),ENTIDAD NVARCHAR(15),NOMBRE NVARCHAR(50),KOPRCT NVARCHAR(15), NETO FLOAT,IVA FLOAT,BRUTO FLOAT, TIPADRE NVARCHAR(3),NUPADRE NVARCHAR(10)) " & _
            "DECLARE @IDMAEDDO FLOAT, @TIDO NVARCHAR(3), @NUDO NVARCHAR(10),@ENTIDAD NVARCHAR(15),@CODIGO NVARCHAR(15) " & _
            "INSERT INTO @TABLA SELECT IDMAEDDO,TIDO,NUDO,(CASE COALESCE(ENDOFI,' ') WHEN ' ' THEN ENDO ELSE ENDOFI END) AS ENTIDAD,' ',KOPRCT,VANELI,VAIVLI,VABRLI,TIDOPA,NUDOPA FROM MAEDDO WHERE FEEMLI BETWEEN @FINI AND @FFIN AND TIDO IN('FCC','GRC') AND TIPR='FPN' " & _
            "SET @FFIN=DATEADD(DAY,-1,@FINI) " & _
            "SET @FINI=DATEADD(MONTH,-1,@FINI) " & _
            "INSERT INTO @ANTERIOR SELECT IDMAEDDO,TIDO,NUDO,(CASE COALESCE(ENDOFI,' ') WHEN ' ' THEN ENDO ELSE ENDOFI END) AS ENTIDAD,' ',KOPRCT,VANELI,VAIVLI,VABRLI,TIDOPA,NUDOPA FROM MAEDDO WHERE FEEMLI BETWEEN @FINI AND @FFIN AND TIDO IN('FCC') AND TIPR='FPN' " & _
            "DECLARE MICURSOR CURSOR " & _
            "FOR SELECT IDMAEDDO,TIDO,NUDO,ENTIDAD,KOPRCT FROM @TABLA " & _
            "OPEN MICURSOR " & _
            "FETCH MICURSOR INTO @IDMAEDDO,@TIDO,@NUDO,@ENTIDAD,@CODIGO " & _
            "WHILE @@FETCH_STATUS=0 " & _
            "BEGIN " & _
            "IF @TIDO='GRC' " & _
            "BEGIN " & _
            "IF (SELECT COUNT(NUDO) FROM @TABLA WHERE TIPADRE='GRC' AND NUPADRE =@NUDO AND KOPRCT=@CODIGO AND ENTIDAD=@ENTIDAD)>0 " & _
            "DELETE FROM @TABLA WHERE IDMAEDDO=@IDMAEDDO " & _
            "IF (SELECT COUNT(NUDO) FROM @ANTERIOR WHERE TIPADRE='GRC' AND NUPADRE =@NUDO AND KOPRCT=@CODIGO AND ENTIDAD=@ENTIDAD)>0 " & _
            "DELETE FROM @TABLA WHERE IDMAEDDO=@IDMAEDDO " & _
            "END " & _
            "FETCH MICURSOR INTO @IDMAEDDO,@TIDO,@NUDO,@ENTIDAD,@CODIGO " & _
            "END " & _
            "SELECT DISTINCT ENTIDAD,(SELECT NOKOEN FROM MAEEN WHERE KOEN=ENTIDAD) AS NOMBRE,(SELECT SUM(NETO) FROM @TABLA WHERE ENTIDAD=M.ENTIDAD ) AS NETO,(SELECT SUM(IVA) FROM @TABLA WHERE ENTIDAD=M.ENTIDAD ) AS IVA,(SELECT SUM(BRUTO) FROM @TABLA WHERE ENTIDAD=M.ENTIDAD ) AS BRUTO " & _
            " FROM @TABLA AS M ORDER BY BRUTO DESC")
        ' Clearing first keeps repeated clicks from appending the same rows again.
        Me.DataGridView1.Rows.Clear()
        Detalle.MoveFirst()
        While Not Detalle.EOF
            Me.DataGridView1.Rows.Add(Detalle.ENTIDAD, Detalle.NOMBRE, Detalle.NETO, Detalle.IVA, Detalle.BRUTO)
            Detalle.MoveNext()
        End While
        ' Compute returns DBNull when the result has no rows; TotalColumna turns that into 0 so
        ' FormatNumber gets a number. Cells 2 to 4 line up with NETO, IVA and BRUTO.
        Me.DataGridView2.Rows(0).Cells(2).Value = FormatNumber(TotalColumna(Detalle.Datos.Compute("SUM(NETO)", "")), 2, TriState.True)
        Me.DataGridView2.Rows(0).Cells(3).Value = FormatNumber(TotalColumna(Detalle.Datos.Compute("SUM(IVA)", "")), 2, TriState.True)
        Me.DataGridView2.Rows(0).Cells(4).Value = FormatNumber(TotalColumna(Detalle.Datos.Compute("SUM(BRUTO)", "")), 2, TriState.True)

    End Sub

    ''' <summary>
    ''' Passes any non-null value through unchanged.
    ''' </summary>
    Private Function TotalColumna(ByVal Valor As Object) As Object
        If IsDBNull(Valor) Then Return 0
        Return Valor
    End Function

    Private Sub FrmComprasDelPeriodo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Start defaults to day 1 of the end picker's month.
        Me.DTDesde.Value = New Date(Me.DTHasta.Value.Year, Me.DTHasta.Value.Month, 1)
        ' GeneraListado writes into Rows(0), so this row must exist before the first click.
        Me.DataGridView2.Rows.Add("", "TOTALES:", 0, 0, 0)
    End Sub

End Class
