' Stand-in for System.Data.OleDb.OleDbParameter and OleDbParameterCollection (Mono's throw NotImplementedException).
Namespace Global.System.Data.OleDb

    Public Class OleDbParameter
        Inherits Common.DbParameter

        Private lcl_Nombre As String = ""
        Private lcl_Valor As Object
        Private lcl_Tipo As DbType = DbType.String
        Private lcl_Direccion As ParameterDirection = ParameterDirection.Input
        Private lcl_ColumnaOrigen As String = ""
        Private lcl_VersionOrigen As DataRowVersion = DataRowVersion.Current

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            lcl_Nombre = If(name, "")
            lcl_Valor = value
        End Sub

        Public Overrides Property ParameterName() As String
            Get
                Return lcl_Nombre
            End Get
            Set(ByVal value As String)
                lcl_Nombre = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' Setting Value never changes DbType here, so it stays String unless it is assigned, and
        ''' ResetDbType also just returns it to String. The library class infers DbType from the
        ''' value when no type was set.
        ''' </summary>
        Public Overrides Property Value() As Object
            Get
                Return lcl_Valor
            End Get
            Set(ByVal value As Object)
                lcl_Valor = value
            End Set
        End Property

        Public Overrides Property DbType() As DbType
            Get
                Return lcl_Tipo
            End Get
            Set(ByVal value As DbType)
                lcl_Tipo = value
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            lcl_Tipo = DbType.String
        End Sub

        Public Overrides Property Direction() As ParameterDirection
            Get
                Return lcl_Direccion
            End Get
            Set(ByVal value As ParameterDirection)
                lcl_Direccion = value
            End Set
        End Property

        Public Overrides Property IsNullable() As Boolean

        Public Overrides Property Size() As Integer

        Public Overrides Property SourceColumn() As String
            Get
                Return lcl_ColumnaOrigen
            End Get
            Set(ByVal value As String)
                lcl_ColumnaOrigen = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceColumnNullMapping() As Boolean

        Public Overrides Property SourceVersion() As DataRowVersion
            Get
                Return lcl_VersionOrigen
            End Get
            Set(ByVal value As DataRowVersion)
                lcl_VersionOrigen = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Parameters in the order they were added; Jet binds them to the "?" marks in that order.
    ''' </summary>
    Public Class OleDbParameterCollection
        Inherits Common.DbParameterCollection

        Private ReadOnly lcl_Lista As New List(Of OleDbParameter)

        ''' <summary>
        ''' Nothing, or a parameter already held by another collection, is added here without error;
        ''' the library collection throws ArgumentNullException or ArgumentException.
        ''' </summary>
        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            lcl_Lista.Add(value)
            Return value
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return lcl_Lista(index)
            End Get
        End Property

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            lcl_Lista.Add(CType(value, OleDbParameter))
            Return lcl_Lista.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each oValor As Object In values
                Add(oValor)
            Next
        End Sub

        Public Overrides Sub Clear()
            lcl_Lista.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(lcl_Lista, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return lcl_Lista.Count
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return lcl_Lista.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(ByVal index As Integer) As Common.DbParameter
            Return lcl_Lista(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As Common.DbParameter
            ' An unknown name makes IndexOf return -1, so List throws ArgumentOutOfRangeException;
            ' the library collection throws IndexOutOfRangeException naming the parameter.
            Return lcl_Lista(IndexOf(parameterName))
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return lcl_Lista.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return lcl_Lista.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            lcl_Lista.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            ' Removing a parameter that is not in the list does nothing here, while the library
            ' collection throws ArgumentException.
            lcl_Lista.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            lcl_Lista.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            lcl_Lista.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As Common.DbParameter)
            lcl_Lista(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As Common.DbParameter)
            lcl_Lista(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return CType(lcl_Lista, ICollection).SyncRoot
            End Get
        End Property

    End Class

End Namespace
