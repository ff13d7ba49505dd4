''' <summary>
''' Carries one branch's identifiers, names, address parts and a Bodega value as independent string
''' properties, and clsOrdenDeCompra creates one per order. Nothing here validates, trims or links
''' the fields, so all start as Nothing until set.
''' </summary>
Public Class clsSucursal

    ''' <summary>
    ''' Kept separate from Codigo, and neither is derived from the other, so callers must fill each
    ''' one.
    ''' </summary>
    Private _IdSucursalCliente As String
    Public Property IdSucursalCliente() As String
        Get
            Return _IdSucursalCliente
        End Get
        Set(value As String)
            _IdSucursalCliente = value
        End Set
    End Property


    Private _Codigo As String
    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set(value As String)
            _Codigo = value
        End Set
    End Property


    ''' <summary>
    ''' Nombre and NombreSucursal are distinct fields, so setting one leaves the other unchanged.
    ''' </summary>
    Private _Nombre As String
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(value As String)
            _Nombre = value
        End Set
    End Property


    Private _NombreSucursal As String
    Public Property NombreSucursal() As String
        Get
            Return _NombreSucursal
        End Get
        Set(value As String)
            _NombreSucursal = value
        End Set
    End Property


    Private _DireccionSucursal As String
    Public Property DireccionSucursal() As String
        Get
            Return _DireccionSucursal
        End Get
        Set(value As String)
            _DireccionSucursal = value
        End Set
    End Property

    ''' <summary>
    ''' Ciudad and Comuna are stored apart from DireccionSucursal, so any full address must be
    ''' assembled by the caller.
    ''' </summary>
    Private _Ciudad As String
    Public Property Ciudad() As String
        Get
            Return _Ciudad
        End Get
        Set(value As String)
            _Ciudad = value
        End Set
    End Property

    Private _Comuna As String
    Public Property Comuna() As String
        Get
            Return _Comuna
        End Get
        Set(value As String)
            _Comuna = value
        End Set
    End Property

    Private _Bodega As String
    Public Property Bodega() As String
        Get
            Return _Bodega
        End Get
        Set(value As String)
            _Bodega = value
        End Set
    End Property

End Class
