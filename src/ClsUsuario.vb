''' <summary>
''' Represents the logged-in user. Login looks up the given password, takes the code, name and
''' default Modalidad of the first matching user, and fills Modalidades with every Modalidad row of
''' that user. Sucursal, NombreSucursal and Bodega are copied from the row whose Modalidad equals
''' the default, so they only reflect a user after a successful Login.
''' </summary>
Public Class ClsUsuario
    Private _Codigo, _Nombre, _Sucursal, _NombreSucursal, _Bodega, _Modalidad As String
    ''' <summary>
    ''' Created once per instance, and Login clears and refills this same list, so a list assigned
    ''' through Modalidades is the one that gets emptied.
    ''' </summary>
    Private _Modalidades As New List(Of ClsModalidadUsuario)
    Public Property NombreSucursal() As String
        Get
            Return _NombreSucursal
        End Get
        Set(value As String)
            _NombreSucursal = value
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
    Public Property Modalidades() As List(Of ClsModalidadUsuario)
        Get
            Return _Modalidades
        End Get
        Set(value As List(Of ClsModalidadUsuario))
            _Modalidades = value
        End Set
    End Property
    Public Property Bodega() As String
        Get
            Return _Bodega
        End Get
        Set(value As String)
            _Bodega = value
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
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(value As String)
            _Nombre = value
        End Set
    End Property
    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set(value As String)
            _Codigo = value
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 when no row matches the password, otherwise the number of Modalidad rows of the
    ''' first row's user; for example, rows for users A, A, B with A first give 2, and B's row is
    ''' ignored.
    ''' </summary>
    Public Function Login(ByVal sClave As String) As Integer
        Dim RsTmp As clsTablaQUERYLOGIN
        Dim iRet As Integer = -1
        Dim ModalidadTmp As ClsModalidadUsuario = Nothing
        RsTmp = New clsTablaQUERYLOGIN With {.ConnectionString = ModuloGeneral.sConexion}
        With RsTmp
            ' Rows are selected by PWFU alone, with single quotes doubled. SUBSTRING(U.KOOP,4,5)
            ' takes the characters after the 'MO-' prefix, so 'MO-ABC' yields 'ABC', and the
            ' CONFIEST subqueries look up Sucursal and Bodega by that value.
            .EjecutaQry("SELECT F.KOFU,F.NOKOFU,F.PWFU,F.MODALIDAD PRED,(SELECT ESUCURSAL FROM CONFIEST WHERE MODALIDAD = SUBSTRING(U.KOOP,4,5)) AS SUCURSAL,(SELECT NOKOSU FROM TABSU WHERE KOSU=(SELECT ESUCURSAL FROM CONFIEST WHERE MODALIDAD = SUBSTRING(U.KOOP,4,5))) AS NSUCURSAL,(SELECT EBODEGA FROM CONFIEST WHERE MODALIDAD = SUBSTRING(U.KOOP,4,5)) AS BODEGA,U.KOOP, SUBSTRING(U.KOOP,4,5) AS MODALIDAD FROM TABFU AS F,MAEUS AS U WHERE U.KOOP LIKE 'MO-%' AND U.KOUS=F.KOFU AND PWFU='" & Replace(sClave, "'", "''") & "'")
            If .Count = 0 Then
                Return iRet
            End If
            .MoveFirst()
            _Modalidades.Clear()
            iRet = 0
            _Codigo = .KOFU
            _Nombre = .NOKOFU.Trim
            _Modalidad = .PRED
            .MoveFirst()
            Do While Not .EOF
                If .KOFU = _Codigo Then
                    iRet += 1
                    ModalidadTmp = New ClsModalidadUsuario() With {.Modalidad = RsTmp.MODALIDAD, .Sucursal = RsTmp.SUCURSAL, .NombreSucursal = RsTmp.NSUCURSAL, .Bodega = RsTmp.BODEGA}
                    _Modalidades.Add(ModalidadTmp)
                    ' If no row matches the default Modalidad, Sucursal, NombreSucursal and Bodega
                    ' keep whatever values they held before.
                    If ModalidadTmp.Modalidad = _Modalidad Then
                        _Sucursal = ModalidadTmp.Sucursal
                        _NombreSucursal = ModalidadTmp.NombreSucursal
                        _Bodega = ModalidadTmp.Bodega
                    End If
                End If
                .MoveNext()
            Loop
        End With
        Return iRet
    End Function
End Class
