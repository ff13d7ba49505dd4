' Stand-in for System.Data.OleDb.OleDbConnectionStringBuilder (Mono's throws NotImplementedException).
Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Parses any "key=value;" string (OLE DB or SqlClient style) and exposes Provider and Data
    ''' Source; other keys are kept as they came.
    ''' </summary>
    Public Class OleDbConnectionStringBuilder
        Inherits Common.DbConnectionStringBuilder

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            MyBase.New()
            Me.ConnectionString = connectionString
        End Sub

        Public Property Provider() As String
            Get
                Return LeeClave("Provider")
            End Get
            Set(ByVal value As String)
                Me("Provider") = value
            End Set
        End Property

        Public Property DataSource() As String
            Get
                Return LeeClave("Data Source")
            End Get
            Set(ByVal value As String)
                Me("Data Source") = value
            End Set
        End Property

        ''' <summary>
        ''' Missing keys read as "", as the real builder returns them.
        ''' </summary>
        Friend Function LeeClave(ByVal sClave As String) As String
            Dim oValor As Object = Nothing
            If TryGetValue(sClave, oValor) AndAlso oValor IsNot Nothing Then Return oValor.ToString
            Return ""
        End Function

    End Class

End Namespace
