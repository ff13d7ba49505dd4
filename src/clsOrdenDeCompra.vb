''' <summary>
''' Groups an order's header values with its branch, supplier and product list in one object that
''' other code fills and reads. Sucursal, Proveedor and Productos start as fresh instances for each
''' order, so they are never Nothing unless a caller assigns Nothing. Neto, Iva and Total are stored
''' independently, and nothing here keeps them consistent.
''' </summary>
Public Class clsOrdenDeCompra

    Private _NOrden As String
    Public Property NOrden() As String
        Get
            Return _NOrden
        End Get

        Set(value As String)
            _NOrden = value
        End Set
    End Property


    ''' <summary>
    ''' Assigning stores the caller's instance itself, so later edits made through that reference
    ''' show up here too.
    ''' </summary>
    Private _Sucursal As New clsSucursal
    Public Property Sucursal() As clsSucursal
        Get
            Return _Sucursal
        End Get
        Set(value As clsSucursal)
            _Sucursal = value
        End Set
    End Property


    Private _Proveedor As New clsProveedor
    Public Property Proveedor() As clsProveedor
        Get
            Return _Proveedor
        End Get
        Set(value As clsProveedor)
            _Proveedor = value
        End Set
    End Property


    Private _NumeroPreventa As String
    Public Property NumeroPreventa() As String
        Get
            Return _NumeroPreventa
        End Get

        Set(value As String)
            _NumeroPreventa = value
        End Set
    End Property

    Private _NumeroImportacion As String
    Public Property NumeroImportacion() As String
        Get
            Return _NumeroImportacion
        End Get

        Set(value As String)
            _NumeroImportacion = value
        End Set
    End Property


    Private _TipoOrden As String
    Public Property TipoOrden() As String
        Get
            Return _TipoOrden
        End Get

        Set(value As String)
            _TipoOrden = value
        End Set
    End Property


    ''' <summary>
    ''' Until assigned, this holds Date's default of 1 January of year 1.
    ''' </summary>
    Private _FechaIngreso As Date
    Public Property FechaIngreso() As Date
        Get
            Return _FechaIngreso
        End Get
        Set(value As Date)
            _FechaIngreso = value
        End Set
    End Property


    Private _Neto As Double
    Public Property Neto() As Double
        Get
            Return _Neto
        End Get
        Set(value As Double)
            _Neto = value
        End Set
    End Property


    Private _Iva As Double
    Public Property Iva() As Double
        Get
            Return _Iva
        End Get
        Set(value As Double)
            _Iva = value
        End Set
    End Property


    Private _Total As Double
    Public Property Total() As Double
        Get
            Return _Total
        End Get
        Set(value As Double)
            _Total = value
        End Set
    End Property


    Private _Plazo As Integer
    Public Property Plazo() As Integer
        Get
            Return _Plazo
        End Get
        Set(value As Integer)
            _Plazo = value
        End Set
    End Property


    ''' <summary>
    ''' The getter returns the live list, so callers add products directly instead of going through
    ''' the setter.
    ''' </summary>
    Private _Productos As New List(Of clsProducto)
    Public Property Productos() As List(Of clsProducto)
        Get
            Return _Productos
        End Get
        Set(value As List(Of clsProducto))
            _Productos = value
        End Set
    End Property


    Private _Estado As String
    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(value As String)
            _Estado = value
        End Set
    End Property


End Class
