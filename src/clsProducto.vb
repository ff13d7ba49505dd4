''' <summary>
''' One product line of a purchase order. Every value is stored exactly as given.
''' PrecioFinalProducto, TotalProducto and PrecioUnitario are not derived here from
''' PrecioListaProducto, the discounts or Cantidad, so the caller must keep them consistent.
''' </summary>
Public Class clsProducto

    ''' <summary>
    ''' Defaults to 0 until set, so unnumbered lines share the same value.
    ''' </summary>
    Private _Linea As Integer
    ''' <summary>
    ''' The setter accepts any Integer, including negatives, and does not check it against other
    ''' lines. Two lines of one order can therefore hold the same number, so the caller must assign
    ''' distinct values for any ordering or lookup by Linea to work.
    ''' </summary>
    Public Property Linea() As Integer
        Get
            Return _Linea
        End Get

        Set(value As Integer)
            _Linea = value
        End Set
    End Property


    ''' <summary>
    ''' String fields start as Nothing, not as an empty string, until they are assigned. Readers of
    ''' CodigoProducto and the other text properties must handle Nothing as well as any text that
    ''' was set.
    ''' </summary>
    Private _CodigoProducto As String
    Public Property CodigoProducto() As String
        Get
            Return _CodigoProducto
        End Get

        Set(value As String)
            _CodigoProducto = value
        End Set
    End Property


    ''' <summary>
    ''' CodigoRandom and DescripcionRandom have their own storage apart from CodigoProducto and
    ''' DescripcionProducto. No setter copies between them, so setting one pair leaves the other
    ''' pair unchanged.
    ''' </summary>
    Private _CodigoRandom As String
    Public Property CodigoRandom() As String
        Get
            Return _CodigoRandom
        End Get
        Set(value As String)
            _CodigoRandom = value
        End Set
    End Property


    Private _DescripcionProducto As String
    Public Property DescripcionProducto() As String
        Get
            Return _DescripcionProducto
        End Get
        Set(value As String)
            _DescripcionProducto = value
        End Set
    End Property


    Private _DescripcionRandom As String
    Public Property DescripcionRandom() As String
        Get
            Return _DescripcionRandom
        End Get
        Set(value As String)
            _DescripcionRandom = value
        End Set
    End Property


    ''' <summary>
    ''' Cantidad and its two Random counterparts are Doubles, so fractional quantities are accepted.
    ''' Each has its own unit string: Unidad, UnidadRandom and UnidadRandom2.
    ''' </summary>
    Private _Cantidad As Double
    Public Property Cantidad() As Double
        Get
            Return _Cantidad
        End Get
        Set(value As Double)
            _Cantidad = value
        End Set
    End Property

    Private _CantidadRandom As Double
    ''' <summary>
    ''' Setting Cantidad does not touch CantidadRandom or CantidadRandom2, and the reverse holds
    ''' too. Each quantity keeps its default of 0 until it is assigned directly.
    ''' </summary>
    Public Property CantidadRandom() As Double
        Get
            Return _CantidadRandom
        End Get
        Set(value As Double)
            _CantidadRandom = value
        End Set
    End Property

    Private _CantidadRandom2 As Double
    Public Property CantidadRandom2() As Double
        Get
            Return _CantidadRandom2
        End Get
        Set(value As Double)
            _CantidadRandom2 = value
        End Set
    End Property
    ''' <summary>
    ''' Unit strings are not checked against their quantities. A quantity of 2.5 is stored next to
    ''' whatever unit text was given, or next to Nothing if no unit was set.
    ''' </summary>
    Private _Unidad As String
    Public Property Unidad() As String
        Get
            Return _Unidad
        End Get
        Set(value As String)
            _Unidad = value
        End Set
    End Property

    Private _UnidadRandom As String
    Public Property UnidadRandom() As String
        Get
            Return _UnidadRandom
        End Get
        Set(value As String)
            _UnidadRandom = value
        End Set
    End Property


    Private _UnidadRandom2 As String
    Public Property UnidadRandom2() As String
        Get
            Return _UnidadRandom2
        End Get
        Set(value As String)
            _UnidadRandom2 = value
        End Set
    End Property

    ''' <summary>
    ''' MedidaProducto is stored on its own, separate from Unidad and the other unit strings, and no
    ''' setter copies a value from one to another.
    ''' </summary>
    Private _MedidaProducto As String
    Public Property MedidaProducto() As String
        Get
            Return _MedidaProducto
        End Get
        Set(value As String)
            _MedidaProducto = value
        End Set
    End Property


    Private _PrecioListaProducto As Double
    ''' <summary>
    ''' Prices are Doubles, so sums of decimal amounts are not exact. For example, 0.1 + 0.2 gives
    ''' 0.30000000000000004, and any comparison or display of money values needs rounding by the
    ''' caller.
    ''' </summary>
    Public Property PrecioListaProducto() As Double
        Get
            Return _PrecioListaProducto
        End Get
        Set(value As Double)
            _PrecioListaProducto = value
        End Set
    End Property


    ''' <summary>
    ''' Three normal and two offer discount values are stored with no range or sign check. How they
    ''' combine into a final price is decided outside this class.
    ''' </summary>
    Private _DescuentoNormal1 As Double
    Public Property DescuentoNormal1() As Double
        Get
            Return _DescuentoNormal1
        End Get
        Set(value As Double)
            _DescuentoNormal1 = value
        End Set
    End Property


    Private _DescuentoNormal2 As Double
    Public Property DescuentoNormal2() As Double
        Get
            Return _DescuentoNormal2
        End Get
        Set(value As Double)
            _DescuentoNormal2 = value
        End Set
    End Property


    Private _DescuentoNormal3 As Double
    Public Property DescuentoNormal3() As Double
        Get
            Return _DescuentoNormal3
        End Get
        Set(value As Double)
            _DescuentoNormal3 = value
        End Set
    End Property

    Private _DescuentoOferta1 As Double
    Public Property DescuentoOferta1() As Double
        Get
            Return _DescuentoOferta1
        End Get
        Set(value As Double)
            _DescuentoOferta1 = value
        End Set
    End Property


    Private _DescuentoOferta2 As Double
    Public Property DescuentoOferta2() As Double
        Get
            Return _DescuentoOferta2
        End Get
        Set(value As Double)
            _DescuentoOferta2 = value
        End Set
    End Property


    Private _PrecioFinalProducto As Double
    ''' <summary>
    ''' Setting PrecioListaProducto to 100 and DescuentoNormal1 to 10 leaves this value at its
    ''' default of 0. It changes only when this setter is called directly.
    ''' </summary>
    Public Property PrecioFinalProducto() As Double
        Get
            Return _PrecioFinalProducto
        End Get
        Set(value As Double)
            _PrecioFinalProducto = value
        End Set
    End Property


    Private _TotalProducto As Double
    ''' <summary>
    ''' With Cantidad 3 and PrecioFinalProducto 10, TotalProducto stays 0 until the caller assigns
    ''' 30 itself. Later changes to Cantidad also leave an earlier total as it was.
    ''' </summary>
    Public Property TotalProducto() As Double
        Get
            Return _TotalProducto
        End Get
        Set(value As Double)
            _TotalProducto = value
        End Set
    End Property

    Private _PrecioUnitario As Double
    ''' <summary>
    ''' PrecioUnitario has storage separate from PrecioFinalProducto. Setting one never changes the
    ''' other, so a caller that needs both must set both.
    ''' </summary>
    Public Property PrecioUnitario() As Double
        Get
            Return _PrecioUnitario
        End Get
        Set(value As Double)
            _PrecioUnitario = value
        End Set
    End Property


    Private _RLUD As Double
    ''' <summary>
    ''' Like the other Double fields, RLUD starts at 0 and holds exactly the value last assigned. No
    ''' other property reads it or derives it.
    ''' </summary>
    Public Property RLUD() As Double
        Get
            Return _RLUD
        End Get
        Set(value As Double)
            _RLUD = value
        End Set
    End Property

End Class
