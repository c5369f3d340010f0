' Stand-in for System.Data.OleDb.OleDbCommand (see OleDbConnection.vb in this folder): it hands
' every call on to an NpgsqlCommand on the NpgsqlConnection of the given OleDbConnection. Only the
' members the program calls are provided; Parameters is Npgsql's own collection, so parameters are
' written @name in the command text.
Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly NpgsqlCommand As Npgsql.NpgsqlCommand

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            NpgsqlCommand = New Npgsql.NpgsqlCommand(CommandText, Connection.NpgsqlConnection)
        End Sub

        Public Property CommandText As String
            Get
                Return NpgsqlCommand.CommandText
            End Get
            Set(ByVal value As String)
                NpgsqlCommand.CommandText = value
            End Set
        End Property

        Public ReadOnly Property Parameters As Npgsql.NpgsqlParameterCollection
            Get
                Return NpgsqlCommand.Parameters
            End Get
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(NpgsqlCommand.ExecuteReader())
        End Function

        Public Function ExecuteReader(ByVal Behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(NpgsqlCommand.ExecuteReader(Behavior))
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return NpgsqlCommand.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            NpgsqlCommand.Dispose()
        End Sub

    End Class

End Namespace
