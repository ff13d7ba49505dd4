''' <summary>
''' Holds one Modalidad of a user together with the Sucursal, NombreSucursal and Bodega configured
''' for it, as plain strings with no checks. ClsUsuario.Login builds one instance for each query row
''' of the logged-in user and keeps them in its Modalidades list.
''' </summary>
Public Class ClsModalidadUsuario
    Public Property Bodega() As String
        Get
            Return _Bodega
        End Get
        Set(value As String)
            _Bodega = value
        End Set
    End Property

    Public Property NombreSucursal() As String
        Get
            Return _NombreSucursal
        End Get
        Set(value As String)
            _NombreSucursal = value
        End Set
    End Property
    Public Property Sucursal() As String
        Get
            Return _Sucursal
        End Get
        Set(value As String)
            _Sucursal = value
        End Set
    End Property

    Public Property Modalidad() As String
        Get
            Return _Modalidad
        End Get
        Set(value As String)
            _Modalidad = value
        End Set
    End Property
    Private _Modalidad As String
    Private _Sucursal As String
    Private _NombreSucursal As String
    Private _Bodega As String
End Class
