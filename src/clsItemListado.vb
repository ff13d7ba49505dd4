''' <summary>
''' Represents one listing row for a product code and branch, holding supplier data, several Double
''' figures, 14-slot Ventas and Compras arrays and derived values. CalculaQuiebre loads a query
''' object for this row's branch and code and stores the day count it returns in DiasQuiebre. Two of
''' the CalculaMedia overloads subtract DiasQuiebre from their divisor, so that count has to be
''' calculated or assigned before they run. Assigning Proveedor queries the database for the
''' supplier name. ModuloGeneral.sConexion and ModuloGeneral.SucursalSeleccionada are shared inputs
''' read from outside the instance.
''' </summary>
Public Class clsItemListado

    ''' <summary>
    ''' Sucursal and Codigo must be set first because they become the query filters. The same two
    ''' dates are then passed to DiasQuiebre, so the count covers exactly the loaded range.
    ''' </summary>
    Public Sub CalculaQuiebre(ByVal Meses As Integer)
        Dim oTabla As New clsTablaQUERYConsultaSaldo
        Dim desde As Date

        oTabla.ConnectionString = ModuloGeneral.sConexion

        ' Negating Meses makes DateAdd step backwards, and the result is clamped to the month end,
        ' so 31 May minus 3 months gives the last day of February.
        desde = DateAdd(DateInterval.Month, Meses * -1, Today)

        oTabla.FechaInicial = desde
        oTabla.FechaFinal = Today
        oTabla.Sucursal = lcl_Sucursal
        oTabla.CodigoProducto = lcl_Codigo
        ' Called only after all four filters are assigned, and DiasQuiebre is read only
        ' afterwards.
        oTabla.RecargaDatosTabla()

        lcl_DiasQuiebre = oTabla.DiasQuiebre(desde, Today)

        ' Flooring at 0 keeps the CalculaMedia overloads from adding days back to their divisor.
        If lcl_DiasQuiebre < 0 Then lcl_DiasQuiebre = 0
    End Sub

    ''' <summary>
    ''' Filled only by the Proveedor setter, so it stays Nothing until a supplier code is assigned.
    ''' </summary>
    Private lcl_NombreProveedor As String
    Public ReadOnly Property NombreProveedor() As String
        Get
            Return lcl_NombreProveedor
        End Get
    End Property


    Private lcl_Proveedor As String
    Public Property Proveedor() As String
        Get
            Return lcl_Proveedor
        End Get
        Set(ByVal value As String)
            ' Each assignment runs a database query. The value must not be Nothing because it is
            ' trimmed, and the stored code keeps its original spacing while the query uses the
            ' trimmed form.
            lcl_Proveedor = value


            Dim oTabla As New clsTablaMAEEN
            oTabla.ConnectionString = ModuloGeneral.sConexion
            ' Single quotes are doubled so a code containing an apostrophe stays inside the SQL
            ' string literal; for example, O'B becomes O''B.
            oTabla.EjecutaQry("SELECT NOKOEN FROM MAEEN WHERE KOEN='" & value.Trim.Replace("'", "''") & "'")
            oTabla.MoveFirst()
            lcl_NombreProveedor = oTabla.NOKOEN.Trim
        End Set
    End Property


    Private lcl_codigoAlternativo As String
    Public Property CodigoAlternativo() As String
        Get
            Return lcl_codigoAlternativo
        End Get
        Set(ByVal value As String)
            lcl_codigoAlternativo = value
        End Set
    End Property


    ''' <summary>
    ''' Set by CalculaQuiebre or directly by callers. The third CalculaMedia overload writes it back
    ''' as 0 when it is negative.
    ''' </summary>
    Private lcl_DiasQuiebre As Integer
    Public Property DiasQuiebre() As Integer
        Get
            Return lcl_DiasQuiebre
        End Get
        Set(ByVal value As Integer)
            lcl_DiasQuiebre = value
        End Set
    End Property


    Private lcl_Bloqueado As String
    Public Property Bloqueado() As String
        Get
            Return lcl_Bloqueado
        End Get
        Set(ByVal value As String)
            lcl_Bloqueado = value
        End Set
    End Property


    Private lcl_Aprobado As Double
    Public Property Aprobado() As Double
        Get
            Return lcl_Aprobado
        End Get
        Set(ByVal value As Double)
            lcl_Aprobado = value
        End Set
    End Property


    Private lcl_Pedido As Double
    Public Property Pedido() As Double
        Get
            Return lcl_Pedido
        End Get
        Set(ByVal value As Double)
            lcl_Pedido = value
        End Set
    End Property


    Private lcl_Documento As String
    Public Property Documento() As String
        Get
            Return lcl_Documento
        End Get
        Set(ByVal value As String)
            lcl_Documento = value
        End Set
    End Property


    Private lcl_redistribuir As Boolean
    Public Property Redistribuir() As Boolean
        Get
            Return lcl_redistribuir
        End Get
        Set(ByVal value As Boolean)
            lcl_redistribuir = value
        End Set
    End Property


    Private lcl_Codigo As String
    Public Property Codigo() As String
        Get
            Return lcl_Codigo
        End Get
        Set(ByVal value As String)
            lcl_Codigo = value
        End Set
    End Property


    ''' <summary>
    ''' An upper bound of 13 gives 14 slots indexed 0 to 13. The getter hands out this same array,
    ''' so element writes change the item, and a replacement needs at least 13 elements for
    ''' CalculaMedia.
    ''' </summary>
    Private lcl_Ventas(13) As Double
    Public Property Ventas() As Double()
        Get
            Return lcl_Ventas
        End Get
        Set(ByVal value As Double())
            lcl_Ventas = value
        End Set
    End Property


    ''' <summary>
    ''' Has the same 0 to 13 shape as Ventas and is likewise shared by reference with callers.
    ''' </summary>
    Private lcl_Compras(13) As Double
    Public Property Compras() As Double()
        Get
            Return lcl_Compras
        End Get
        Set(ByVal value As Double())
            lcl_Compras = value
        End Set
    End Property


    Private lcl_Descripcion As String
    Public Property Descripcion() As String
        Get
            Return lcl_Descripcion
        End Get
        Set(ByVal value As String)
            lcl_Descripcion = value
        End Set
    End Property


    Private lcl_Sucursal As String
    Public Property Sucursal() As String
        Get
            Return lcl_Sucursal
        End Get
        Set(ByVal value As String)
            lcl_Sucursal = value
        End Set
    End Property


    Private lcl_Bodega As String
    Public Property Bodega() As String
        Get
            Return lcl_Bodega
        End Get
        Set(ByVal value As String)
            lcl_Bodega = value
        End Set
    End Property


    Private lcl_Stock1 As Double
    Public Property Stock1() As Double
        Get
            Return lcl_Stock1
        End Get
        Set(ByVal value As Double)
            lcl_Stock1 = value
        End Set
    End Property


    Private lcl_Stock2 As Double
    Public Property Stock2() As Double
        Get
            Return lcl_Stock2
        End Get
        Set(ByVal value As Double)
            lcl_Stock2 = value
        End Set
    End Property


    Private lcl_Devengado1 As Double
    Public Property Devengado1() As Double
        Get
            Return lcl_Devengado1
        End Get
        Set(ByVal value As Double)
            lcl_Devengado1 = value
        End Set
    End Property


    Private lcl_Devengado2 As Double
    Public Property Devengado2() As Double
        Get
            Return lcl_Devengado2
        End Get
        Set(ByVal value As Double)
            lcl_Devengado2 = value
        End Set
    End Property


    Private lcl_StockNV1 As Double
    Public Property StockNV1() As Double
        Get
            Return lcl_StockNV1
        End Get
        Set(ByVal value As Double)
            lcl_StockNV1 = value
        End Set
    End Property


    Private lcl_StockNV2 As Double
    Public Property StockNV2() As Double
        Get
            Return lcl_StockNV2
        End Get
        Set(ByVal value As Double)
            lcl_StockNV2 = value
        End Set
    End Property


    Private lcl_Media As Double
    Public Property Media() As Double
        Get
            Return lcl_Media
        End Get
        Set(ByVal value As Double)
            lcl_Media = value
        End Set
    End Property


    Private lcl_Sugerido As Double
    Public Property Sugerido() As Double
        Get
            Return lcl_Sugerido
        End Get
        Set(ByVal value As Double)
            lcl_Sugerido = value
        End Set
    End Property

    ''' <summary>
    ''' Each item starts with its own empty Collection. The setter swaps in another instance, so
    ''' references taken earlier keep pointing to the old one.
    ''' </summary>
    Private lcl_Sucursales As New Microsoft.VisualBasic.Collection
    Public Property Sucursales() As Collection
        Get
            Return lcl_Sucursales
        End Get
        Set(ByVal value As Collection)
            lcl_Sucursales = value
        End Set
    End Property


    ''' <summary>
    ''' Turns the last Meses slots of Ventas into a 30-day rate over working days. Example: Meses =
    ''' 3 and DiasQuiebre = 10 give 90 / 7 × 5.5 ≈ 70.71, minus 10 leaves 60.71; sales summing 1200
    ''' then give Media = 1200 / 60.71 × 30 ≈ 592.9.
    ''' </summary>
    Public Sub CalculaMedia(ByVal Meses As Integer)
        Dim _Dias As Integer = Meses * 30
        Dim _DiasHab As Single = 5.5
        Dim _DiasDev As Double

        ' The / operator is floating-point division, so 90 / 7 stays 12.857 rather than being
        ' truncated to 12.
        _DiasDev = _Dias / 7 * _DiasHab - Me.DiasQuiebre
        ' When DiasQuiebre exceeds the working days, the divisor falls back to 30, so Media equals
        ' the plain sum.
        If _DiasDev < 0 Then _DiasDev = 30

        Dim indice As Integer
        ' The loop walks from index 12 down to 13 − Meses; for example, Meses = 3 sums slots 12,
        ' 11 and 10. Meses = 0 sums nothing, and Meses must not exceed 13 or the index goes
        ' negative.
        Dim Desde = 12 - Meses + 1
        Dim Suma As Double
        For indice = 12 To Desde Step -1
            Suma += Me.Ventas(indice)
        Next
        Me.Media = Suma / _DiasDev * 30
    End Sub

    ''' <summary>
    ''' Sums CAPRCO1 over rows whose FEEMLI lies between Meses calendar months ago and today, both
    ''' ends inclusive, and divides by Meses × 30 plain days with no DiasQuiebre adjustment.
    ''' Example: Meses = 2 and a sum of 600 give 600 / 60 × 30 = 300.
    ''' </summary>
    Public Sub CalculaMedia(ByVal Meses As Integer, ByVal oDatos As DataTable)
        Dim _Dias As Integer = Meses * 30
        Dim hoy As Date = Today
        Dim desde As Date = DateAdd(DateInterval.Month, Meses * -1, hoy)

        ' The lower bound is written month-day-year and the upper bound year-month-day, each
        ' wrapped in # as DataTable expressions require for date literals.
        Dim Resultado As Object = oDatos.Compute("SUM(CAPRCO1)", "FEEMLI >= #" & Format(desde, "M-d-yyy") & "# AND FEEMLI <= #" & hoy.Year.ToString & "-" & hoy.Month.ToString & "-" & hoy.Day.ToString & "#")
        ' Compute yields DBNull when no row matches, so Media is reset to 0 instead of keeping an
        ' earlier value.
        If IsDBNull(Resultado) Then
            Me.Media = 0
            Exit Sub
        End If
        Dim Suma As Double = Resultado
        Me.Media = Suma / _Dias * 30
    End Sub

    ''' <summary>
    ''' Goes back Meses × 30 days instead of calendar months and uses the caller's DiasHab per week
    ''' minus DiasQuiebre. Example: Meses = 1, DiasHab = 6 and DiasQuiebre = 5 give 30 / 7 × 6 ≈
    ''' 25.71, minus 5 leaves 20.71; a sum of 500 then gives Media ≈ 724.1.
    ''' </summary>
    Public Sub CalculaMedia(ByVal Meses As Integer, ByVal oDatos As DataTable, ByVal DiasHab As Single)

        Dim _Dias As Integer = Meses * 30


        ' An empty selection sums rows of every branch, while any other value adds a SULIDO
        ' equality filter using the branch text as given.
        If ModuloGeneral.SucursalSeleccionada = "" Then
            Dim hoy As Date = Today
            Dim desde As Date = DateAdd(DateInterval.Day, _Dias * -1, hoy)

            ' An empty table short-circuits to 0 before any Compute call.
            If oDatos.Rows.Count = 0 Then
                Me.Media = 0
                Exit Sub
            End If

            ' Compute runs once here to detect DBNull and again below for the value, so both calls
            ' must keep identical filter text.
            If IsDBNull(oDatos.Compute("SUM(CAPRCO1)", "FEEMLI >= #" & Format(desde, "M-d-yyy") & "# AND FEEMLI <= #" & hoy.Year.ToString & "-" & hoy.Month.ToString & "-" & hoy.Day.ToString & "#")) Then
                Me.Media = 0
                Exit Sub
            End If

            ' Clamping writes 0 back into the property, so the change persists after the call.
            If Me.DiasQuiebre < 0 Then Me.DiasQuiebre = 0

            Dim Suma As Double = oDatos.Compute("SUM(CAPRCO1)", "FEEMLI >= #" & Format(desde, "M-d-yyy") & "# AND FEEMLI <= #" & hoy.Year.ToString & "-" & hoy.Month.ToString & "-" & hoy.Day.ToString & "#")
            Dim _DiasDev As Double = _Dias / 7 * DiasHab - Me.DiasQuiebre
            If _DiasDev < 0 Then _DiasDev = 30
            Me.Media = Suma / _DiasDev * 30
        Else
            Dim hoy As Date = Today
            Dim desde As Date = DateAdd(DateInterval.Day, _Dias * -1, hoy)

            If oDatos.Rows.Count = 0 Then
                Me.Media = 0
                Exit Sub
            End If

            If IsDBNull(oDatos.Compute("SUM(CAPRCO1)", "SULIDO = '" & ModuloGeneral.SucursalSeleccionada & "' AND FEEMLI >= #" & Format(desde, "M-d-yyy") & "# AND FEEMLI <= #" & hoy.Year.ToString & "-" & hoy.Month.ToString & "-" & hoy.Day.ToString & "#")) Then
                Me.Media = 0
                Exit Sub
            End If

            If Me.DiasQuiebre < 0 Then Me.DiasQuiebre = 0



            Dim Suma As Double = oDatos.Compute("SUM(CAPRCO1)", "SULIDO = '" & ModuloGeneral.SucursalSeleccionada & "' AND FEEMLI >= #" & Format(desde, "M-d-yyy") & "# AND FEEMLI <= #" & hoy.Year.ToString & "-" & hoy.Month.ToString & "-" & hoy.Day.ToString & "#")
            ' Uses the same divisor rule as the all-branch path; only the row filter differs.
            Dim _DiasDev As Double = _Dias / 7 * DiasHab - Me.DiasQuiebre
            If _DiasDev < 0 Then _DiasDev = 30
            Me.Media = Suma / _DiasDev * 30
        End If

    End Sub

End Class
