' Stand-in for System.Data.OleDb.OleDbConnection, which Mono does not implement and which needs
' OLE DB providers that do not exist here. It is compiled into ReportingEngine, whose own
' declaration of the name wins over System.Data's, and it hands every call on to an
' NpgsqlConnection (PostgreSQL). Only the members the program calls are provided.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        ''' <summary>
        ''' The PostgreSQL connection every call is handed on to.
        ''' </summary>
        Friend ReadOnly NpgsqlConnection As Npgsql.NpgsqlConnection

        Public Sub New(ByVal ConnectionString As String)
            NpgsqlConnection = New Npgsql.NpgsqlConnection(ConnectionString)
        End Sub

        Public ReadOnly Property ConnectionString As String
            Get
                Return NpgsqlConnection.ConnectionString
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return NpgsqlConnection.State
            End Get
        End Property

        Public ReadOnly Property ServerVersion As String
            Get
                Return NpgsqlConnection.ServerVersion
            End Get
        End Property

        Public Sub Open()
            NpgsqlConnection.Open()
        End Sub

        Public Sub Close()
            NpgsqlConnection.Close()
        End Sub

        ''' <summary>
        ''' The ADO.NET schema collections ("DataTypes", "Tables", ...) of the provider.
        ''' </summary>
        Public Function GetSchema(ByVal CollectionName As String) As DataTable
            Return NpgsqlConnection.GetSchema(CollectionName)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            NpgsqlConnection.Dispose()
        End Sub

    End Class

End Namespace
