' Stand-in for System.Data.OleDb.OleDbDataAdapter (Mono's throws NotImplementedException); Fill is DbDataAdapter's own.
Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Unlike the library's OleDbDataAdapter, this class has no constructor taking an OleDbCommand
    ''' or a connection string, and it raises no RowUpdating or RowUpdated events. Fill runs on the
    ''' base DbDataAdapter through the IDbDataAdapter properties.
    ''' </summary>
    Public Class OleDbDataAdapter
        Inherits Common.DbDataAdapter
        Implements IDbDataAdapter

        Private lcl_Select As OleDbCommand
        Private lcl_Insert As OleDbCommand
        Private lcl_Update As OleDbCommand
        Private lcl_Delete As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            lcl_Select = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Shadows Property SelectCommand() As OleDbCommand
            Get
                Return lcl_Select
            End Get
            Set(ByVal value As OleDbCommand)
                lcl_Select = value
            End Set
        End Property

        Public Shadows Property InsertCommand() As OleDbCommand
            Get
                Return lcl_Insert
            End Get
            Set(ByVal value As OleDbCommand)
                lcl_Insert = value
            End Set
        End Property

        Public Shadows Property UpdateCommand() As OleDbCommand
            Get
                Return lcl_Update
            End Get
            Set(ByVal value As OleDbCommand)
                lcl_Update = value
            End Set
        End Property

        Public Shadows Property DeleteCommand() As OleDbCommand
            Get
                Return lcl_Delete
            End Get
            Set(ByVal value As OleDbCommand)
                lcl_Delete = value
            End Set
        End Property

        ' DbDataAdapter.Fill reaches the commands through IDbDataAdapter.
        Private Property IDbDataAdapter_SelectCommand() As IDbCommand Implements IDbDataAdapter.SelectCommand
            Get
                Return lcl_Select
            End Get
            Set(ByVal value As IDbCommand)
                lcl_Select = CType(value, OleDbCommand)
            End Set
        End Property

        Private Property IDbDataAdapter_InsertCommand() As IDbCommand Implements IDbDataAdapter.InsertCommand
            Get
                Return lcl_Insert
            End Get
            Set(ByVal value As IDbCommand)
                lcl_Insert = CType(value, OleDbCommand)
            End Set
        End Property

        Private Property IDbDataAdapter_UpdateCommand() As IDbCommand Implements IDbDataAdapter.UpdateCommand
            Get
                Return lcl_Update
            End Get
            Set(ByVal value As IDbCommand)
                lcl_Update = CType(value, OleDbCommand)
            End Set
        End Property

        Private Property IDbDataAdapter_DeleteCommand() As IDbCommand Implements IDbDataAdapter.DeleteCommand
            Get
                Return lcl_Delete
            End Get
            Set(ByVal value As IDbCommand)
                lcl_Delete = CType(value, OleDbCommand)
            End Set
        End Property

    End Class

End Namespace
