''' <summary>
''' Holds a supplier's code, RutProveedor and two names as plain properties with no lookup or
''' validation.
''' </summary>
Public Class clsProveedor

    Private _Codigo As String
    ''' <summary>
    ''' Exposed as Object but stored in a String field, so an assigned value is converted to text on
    ''' the way in and read back as a String.
    ''' </summary>
    Public Property Codigo() As Object
        Get
            Return _Codigo
        End Get
        Set(value As Object)
            _Codigo = value
        End Set
    End Property

    Private _RutProveedor As String
    Public Property RutProveedor() As String
        Get
            Return _RutProveedor
        End Get
        Set(value As String)
            _RutProveedor = value
        End Set
    End Property

    Private _NombreFantasia As String
    Public Property NombreFantasia() As String
        Get
            Return _NombreFantasia
        End Get
        Set(value As String)
            _NombreFantasia = value
        End Set
    End Property


    Private _RazonSocial As String
    Public Property RazonSocial() As String
        Get
            Return _RazonSocial
        End Get
        Set(value As String)
            _RazonSocial = value
        End Set
    End Property

End Class
