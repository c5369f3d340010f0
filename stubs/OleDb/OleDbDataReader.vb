' Stand-in for System.Data.OleDb.OleDbDataReader (see OleDbConnection.vb in this folder): it hands
' every call on to the NpgsqlDataReader an OleDbCommand opened. Only the members the program calls
' are provided.
Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly NpgsqlDataReader As Npgsql.NpgsqlDataReader

        Friend Sub New(ByVal NpgsqlDataReader As Npgsql.NpgsqlDataReader)
            Me.NpgsqlDataReader = NpgsqlDataReader
        End Sub

        Public ReadOnly Property FieldCount As Integer
            Get
                Return NpgsqlDataReader.FieldCount
            End Get
        End Property

        Public Function Read() As Boolean
            Return NpgsqlDataReader.Read()
        End Function

        Public Function GetValues(ByVal Values As Object()) As Integer
            Return NpgsqlDataReader.GetValues(Values)
        End Function

        Public Function GetValue(ByVal Ordinal As Integer) As Object
            Return NpgsqlDataReader.GetValue(Ordinal)
        End Function

        Public Function IsDBNull(ByVal Ordinal As Integer) As Boolean
            Return NpgsqlDataReader.IsDBNull(Ordinal)
        End Function

        Public Function GetName(ByVal Ordinal As Integer) As String
            Return NpgsqlDataReader.GetName(Ordinal)
        End Function

        Public Function GetFieldType(ByVal Ordinal As Integer) As Type
            Return NpgsqlDataReader.GetFieldType(Ordinal)
        End Function

        Public Function GetSchemaTable() As DataTable
            Return NpgsqlDataReader.GetSchemaTable()
        End Function

        Public Sub Close()
            NpgsqlDataReader.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            NpgsqlDataReader.Dispose()
        End Sub

    End Class

End Namespace
