Imports AppBasics

''' <summary>
''' A column of the SELECT a query processor writes: a field of an object (TipoQueryField.DBField)
''' or an SQL expression on fields (TipoQueryField.SQLFunction, aggregate or not), under the name
''' UserName.
''' </summary>
<Serializable()> Public Class QueryField

    Public TipoQueryField As PublicEnumerations.TipoQueryField = PublicEnumerations.TipoQueryField.DBField
    Public UserName As String
    Public DBField As DBField
    ''' <summary>
    ''' The SQL text of an expression column, and the fields it reads.
    ''' </summary>
    Public Espressione As String
    Public DBFieldsUsati As New List(Of DBField)
    Public Aggregata As Boolean
    Public DataType As Type
    Public TipoSintetico As PublicEnumerations.TipoSintetico = PublicEnumerations.TipoSintetico.Unknown

    ''' <summary>
    ''' The fields the column reads.
    ''' </summary>
    Public Function DBFieldsLetti() As List(Of DBField)
        If TipoQueryField = PublicEnumerations.TipoQueryField.DBField Then Return New List(Of DBField)({DBField})
        Return DBFieldsUsati
    End Function

    ''' <summary>
    ''' The connection the column is read from (that of its first field).
    ''' </summary>
    Public ReadOnly Property DBConnectionComune As DBConnection
        Get
            Return DBFieldsLetti(0).DBObject.DBConnectionEstrazione
        End Get
    End Property

    ''' <summary>
    ''' The column's text in a SELECT, without its name.
    ''' </summary>
    Public Function EspressioneSQL(UseTargetConnection As Boolean) As String
        If TipoQueryField = PublicEnumerations.TipoQueryField.DBField Then Return DBField.NameFieldWithObject(UseTargetConnection, PublicEnumerations.NameUsageInSQL.SelectField)
        Return Espressione
    End Function

    ''' <summary>
    ''' The column's text in a SELECT, named UserName when it has one.
    ''' </summary>
    Public Function EspressioneSQLConNome(UseTargetConnection As Boolean) As String
        Dim Testo As String = EspressioneSQL(UseTargetConnection)
        If UserName Is Nothing OrElse UserName = String.Empty Then Return Testo
        Dim Connessione As DBConnection = DBFieldsLetti(0).DBObject.DBConnectionByUse(UseTargetConnection)
        Return Testo & " AS " & Connessione.DelimitaNome(UserName, False)
    End Function

    ''' <summary>
    ''' A SELECT of this column alone from the objects it reads (used to learn its type).
    ''' </summary>
    Public Function StringaSELECTEstrazione(UseTargetConnection As Boolean) As String
        Dim Oggetti As New List(Of String)
        For Each DBFieldLetto As DBField In DBFieldsLetti()
            Dim Nome As String = DBFieldLetto.DBObject.NameSchemaObjectOrAlias(UseTargetConnection, PublicEnumerations.NameUsageInSQL.FromObject)
            If Not Oggetti.Contains(Nome) Then Oggetti.Add(Nome)
        Next
        Dim Testo As String = "SELECT " & EspressioneSQL(UseTargetConnection) & " FROM " & String.Join(", ", Oggetti)
        If Aggregata Then Return Testo
        Return Testo & " WHERE 1 = 0"
    End Function

End Class
