''' <summary>
''' Holds one employee's purchase figures for a year and month: a code, a name, a total amount, a
''' count, and two lists of ClsMontosCompra entries, one by classification and one by supplier. It
''' only stores these values; nothing here computes Total or Cantidad from the lists or keeps them
''' in step.
''' </summary>
Public Class ClsComprasXFuncionario
    Private _Year As Integer
    Private _Month As Integer
    Private _Codigo As String
    Private _Nombre As String
    Private _Total As Double
    Private _Cantidad As Long
    ''' <summary>
    ''' Both lists are created with the object, so reading them before any assignment gives an empty
    ''' list rather than Nothing.
    ''' </summary>
    Private _ComprasXClasificacion As New List(Of ClsMontosCompra)
    Private _ComprasXProveedor As New List(Of ClsMontosCompra)

    Public Property Cantidad() As Long
        Get
            Return _Cantidad
        End Get
        Set(ByVal value As Long)
            _Cantidad = value
        End Set
    End Property
    Public Property Year() As Integer
        Get
            Return _Year
        End Get
        Set(ByVal value As Integer)
            _Year = value
        End Set
    End Property
    Public Property Month() As Integer
        Get
            Return _Month
        End Get
        Set(ByVal value As Integer)
            _Month = value
        End Set
    End Property
    Public Property Codigo As String
        Get
            Return _Codigo
        End Get
        Set(ByVal value As String)
            _Codigo = value
        End Set
    End Property
    Public Property Nombre As String
        Get
            Return _Nombre
        End Get
        Set(ByVal value As String)
            _Nombre = value
        End Set
    End Property
    Public Property Total As Double
        Get
            Return _Total
        End Get
        Set(ByVal value As Double)
            _Total = value
        End Set
    End Property
    Public Property ComprasXClasificacion() As List(Of ClsMontosCompra)
        Get
            Return _ComprasXClasificacion
        End Get
        Set(ByVal value As List(Of ClsMontosCompra))
            ' Stores the caller's list reference itself, so later changes to that list show here.
            ' Assigning Nothing makes the getter return Nothing.
            _ComprasXClasificacion = value
        End Set
    End Property
    Public Property ComprasXProveedor() As List(Of ClsMontosCompra)
        Get
            Return _ComprasXProveedor
        End Get
        Set(ByVal value As List(Of ClsMontosCompra))
            _ComprasXProveedor = value
        End Set
    End Property

End Class
