Imports AppBasics
Imports System.Data.OleDb

''' <summary>
''' Reads the catalogue of a connection (schemas, tables and views with their fields, foreign
''' keys as relationships) into ExtractionInfo.DBStructure.UniverseOfDBItems. The catalogue is read
''' from information_schema (PostgreSQL, MySQL, SQL Server); the fields of each object from the
''' schema of a SELECT on it, so they carry their .NET type.
''' </summary>
Public Class DBExtractor

    Public ExtractionInfo As ExtractionInfo

    Public Sub New(ExtractionInfo As ExtractionInfo)
        Me.ExtractionInfo = ExtractionInfo
    End Sub

    Private ReadOnly Property DBConnection As DBConnection
        Get
            Return ExtractionInfo.DBConnection
        End Get
    End Property

    ''' <summary>
    ''' "table_schema NOT IN (@p0, ...)" for the database's own schemas, whose names are the
    ''' command's parameters.
    ''' </summary>
    Private Function CondizioneSchemiUtente(Colonna As String, Schemi As String()) As String
        Dim Segnaposti As New List(Of String)
        For Indice As Integer = 0 To Schemi.Length - 1
            Segnaposti.Add("@p" & Indice)
        Next
        Return Colonna & " NOT IN (" & String.Join(", ", Segnaposti) & ")"
    End Function

    ''' <summary>
    ''' Fills ExtractionInfo.DBStructure with the user's tables and views and their fields and, with
    ''' ExtractAndAttachDBRelationship, the relationships of their foreign keys. Given an existing
    ''' universe, it is updated in place: the objects and fields still in the database keep their
    ''' instances (and what the user set on them), new ones are added, vanished ones removed.
    ''' </summary>
    Public Sub FillDBStructureUpdatingExistingUniverse(MessagingSystem As MessagingSystem, ExtractAndAttachDBRelationship As Boolean, UniverseOfDBItemsEsistente As UniverseOfDBItems)
        If ExtractionInfo.DBStructure Is Nothing Then ExtractionInfo.DBStructure = New DBStructure
        Dim DBStructure As DBStructure = ExtractionInfo.DBStructure
        DBConnection.ReOPENConnectionSeNecessario(MessagingSystem)

        Dim Universo As UniverseOfDBItems = UniverseOfDBItemsEsistente
        If Universo Is Nothing Then Universo = New UniverseOfDBItems
        DBStructure.UniverseOfDBItems = Universo
        DictionaryX(Of String, DBSchema).NewIfNothingOrElseClear(DBStructure.DBSchemasUtente, StringComparer.InvariantCulture)
        DictionaryX(Of String, DBSchema).NewIfNothingOrElseClear(DBStructure.DBSchemasUtenteAttivi, StringComparer.InvariantCulture)

        MessagingSystem.StatusLineSend("Reading tables and views of " & DBConnection.KeyDBConnection)
        Dim Letti As New DictionaryX(Of String, DBObject)(StringComparer.InvariantCulture)
        Dim Schemi As String() = DBConnection.SchemiDiSistema()
        Dim TestoSQL As String = "SELECT table_schema, table_name, table_type FROM information_schema.tables WHERE " & CondizioneSchemiUtente("table_schema", Schemi) & " ORDER BY table_schema, table_name"
        Using OleDbCommand As OleDbCommand = DBConnection.CreaComandoConParametri(TestoSQL, Schemi)
            Using Reader As OleDbDataReader = OleDbCommand.ExecuteReader()
                While Reader.Read
                    Dim NomeSchema As String = CStr(Reader.GetValue(0))
                    Dim NomeOggetto As String = CStr(Reader.GetValue(1))
                    Dim Tipo As String = CStr(Reader.GetValue(2))
                    If Tipo = "BASE TABLE" Then Tipo = "TABLE"
                    If Not DBStructure.DBSchemasUtente.ContainsKey(NomeSchema) Then
                        Dim DBSchema As New DBSchema(NomeSchema)
                        DBStructure.DBSchemasUtente.Add(NomeSchema, DBSchema)
                        DBStructure.DBSchemasUtenteAttivi.Add(NomeSchema, DBSchema)
                    End If
                    Dim Chiave As String = NomeSchema & "." & NomeOggetto
                    Dim DBObject As DBObject = Nothing
                    If Not Universo.DBObjects.TryGetValue(Chiave, DBObject) OrElse DBObject.IsClone Then
                        DBObject = New DBObject
                        With DBObject
                            .NomeSchema = NomeSchema
                            .Name_DBObject = NomeOggetto
                        End With
                    End If
                    DBObject.DBConnection = DBConnection
                    If DBObject.TypeOfDBObject Is Nothing OrElse DBObject.TypeOfDBObject.Name_TypeOfDBObject <> Tipo Then DBObject.SetNameOfDBObjectType(Tipo)
                    Letti.Add(Chiave, DBObject)
                End While
            End Using
        End Using

        ' Clones of objects still present are kept, after them.
        For Each DBObject As DBObject In Universo.DBObjects.Values
            If DBObject.IsClone AndAlso Letti.ContainsKey(DBObject.DBObjectClonata.KeyDBObject) AndAlso Not Letti.ContainsKey(DBObject.KeyDBObject) Then Letti.Add(DBObject.KeyDBObject, DBObject)
        Next
        Universo.DBObjects.Clear()
        MessagingSystem.ProgressIndicatorInitialize(0, Letti.Count)
        For Each DBObject As DBObject In Letti.Values
            Universo.DBObjects.Add(DBObject.KeyDBObject, DBObject)
            If Not DBObject.IsClone Then AggiornaDBFields(MessagingSystem, DBObject)
            MessagingSystem.ProgressIndicatorAdvance()
        Next
        MessagingSystem.ProgressIndicatorClose()

        ' Relationships whose objects or fields vanished are dropped.
        Dim RelazioniValide As New List(Of DBRelationship)
        For Each DBRelationship As DBRelationship In Universo.DBRelationships.Values
            If CampoPresente(Universo, DBRelationship.DBFieldPK) AndAlso CampoPresente(Universo, DBRelationship.DBFieldFK) Then RelazioniValide.Add(DBRelationship)
        Next
        Universo.DBRelationships.Clear()
        For Each DBRelationship As DBRelationship In RelazioniValide
            Universo.DBRelationships.Add(DBRelationship.KeyDBRelationship, DBRelationship)
        Next

        If ExtractAndAttachDBRelationship Then
            For Each DBRelationship As DBRelationship In LeggiRelazioni(MessagingSystem, Universo)
                If Not Universo.DBRelationships.ContainsKey(DBRelationship.KeyDBRelationship) Then Universo.DBRelationships.Add(DBRelationship.KeyDBRelationship, DBRelationship)
            Next
            Universo.CreateRelationshipsInformationOnObjects(MessagingSystem)
        End If
        MessagingSystem.StatusLineSend(Universo.DBObjects.Count & " objects, " & Universo.DBRelationships.Count & " relationships read")
    End Sub

    Private Shared Function CampoPresente(Universo As UniverseOfDBItems, DBField As DBField) As Boolean
        Return DBField IsNot Nothing AndAlso DBField.DBObject IsNot Nothing AndAlso Universo.DBObjects.ContainsKey(DBField.DBObject.KeyDBObject) AndAlso
               DBField.DBObject.DBFields.ListaKey_Oggetti.ContainsKey(DBField.NameInObjectFieldList_DBField) AndAlso
               DBField.DBObject.DBFields.ListaKey_Oggetti(DBField.NameInObjectFieldList_DBField) Is DBField
    End Function

    ''' <summary>
    ''' Reads the object's fields; those it already had keep their instance, with type and order
    ''' updated. A failure is reported and leaves the fields as they were.
    ''' </summary>
    Private Sub AggiornaDBFields(MessagingSystem As MessagingSystem, DBObject As DBObject)
        Dim Precedenti As DictionaryXSorted(Of String, DBField) = DBObject.DBFields
        Try
            DBObject.DBFields = New DictionaryXSorted(Of String, DBField)(StringComparer.InvariantCulture)
            DBObject.TryToGetFieldsThroughSELECT(MessagingSystem)
        Catch ex As Exception
            DBObject.DBFields = Precedenti
            MessagingSystem.StoreMultilineErrorText("Fields of " & DBObject.NameSchemaObject & " could not be read:" & vbCrLf & ExpandException(ex))
            Return
        End Try
        If Precedenti Is Nothing Then Return
        Dim Letti As DictionaryXSorted(Of String, DBField) = DBObject.DBFields
        DBObject.DBFields = New DictionaryXSorted(Of String, DBField)(StringComparer.InvariantCulture)
        For Each DBFieldLetto As DBField In Letti.OrderedSequence
            Dim DBField As DBField = DBFieldLetto
            If Precedenti.ListaKey_Oggetti.ContainsKey(DBFieldLetto.NameInObjectFieldList_DBField) Then
                DBField = Precedenti.ListaKey_Oggetti(DBFieldLetto.NameInObjectFieldList_DBField)
                With DBField
                    .DBObject = DBObject
                    .Ordinale = DBFieldLetto.Ordinale
                    .DataType = DBFieldLetto.DataType
                    .TipoSintetico = DBFieldLetto.TipoSintetico
                    .OLEDBDataType = DBFieldLetto.OLEDBDataType
                End With
            End If
            DBObject.DBFields.AddOrd(DBField.NameInObjectFieldList_DBField, DBField, DBField.Ordinale)
        Next
    End Sub

    ''' <summary>
    ''' One row for each column of each foreign key: FK schema, table, column, PK schema, table,
    ''' column, constraint name, update rule, delete rule, position in the key.
    ''' </summary>
    Private Function ComandoChiaviEsterne() As OleDbCommand
        Dim Schemi As String() = DBConnection.SchemiDiSistema()
        Dim TestoSQL As String =
            "SELECT kcu.table_schema, kcu.table_name, kcu.column_name, pk.table_schema, pk.table_name, pk.column_name," &
            " rc.constraint_name, rc.update_rule, rc.delete_rule, kcu.ordinal_position" &
            " FROM information_schema.referential_constraints rc" &
            " JOIN information_schema.key_column_usage kcu ON kcu.constraint_schema = rc.constraint_schema AND kcu.constraint_name = rc.constraint_name" &
            " JOIN information_schema.key_column_usage pk ON pk.constraint_schema = rc.unique_constraint_schema AND pk.constraint_name = rc.unique_constraint_name" &
            " AND pk.ordinal_position = kcu.position_in_unique_constraint" &
            " WHERE " & CondizioneSchemiUtente("kcu.table_schema", Schemi) &
            " ORDER BY kcu.table_schema, kcu.table_name, rc.constraint_name, kcu.ordinal_position"
        Return DBConnection.CreaComandoConParametri(TestoSQL, Schemi)
    End Function

    ''' <summary>
    ''' The relationships of the database's foreign keys between objects of the universe, on the
    ''' universe's own field instances.
    ''' </summary>
    Private Function LeggiRelazioni(MessagingSystem As MessagingSystem, Universo As UniverseOfDBItems) As List(Of DBRelationship)
        MessagingSystem.StatusLineSend("Reading relationships of " & DBConnection.KeyDBConnection)
        DBConnection.ReOPENConnectionSeNecessario(MessagingSystem)
        Dim Relazioni As New List(Of DBRelationship)
        Using OleDbCommand As OleDbCommand = ComandoChiaviEsterne()
            Using Reader As OleDbDataReader = OleDbCommand.ExecuteReader()
                While Reader.Read
                    Dim DBFieldFK As DBField = CercaCampo(Universo, CStr(Reader.GetValue(0)), CStr(Reader.GetValue(1)), CStr(Reader.GetValue(2)))
                    Dim DBFieldPK As DBField = CercaCampo(Universo, CStr(Reader.GetValue(3)), CStr(Reader.GetValue(4)), CStr(Reader.GetValue(5)))
                    If DBFieldFK Is Nothing OrElse DBFieldPK Is Nothing Then Continue While
                    Dim DBRelationship As New DBRelationship
                    With DBRelationship
                        .DBFieldPK = DBFieldPK
                        .DBFieldFK = DBFieldFK
                        .OrdinalePK = Convert.ToInt32(Reader.GetValue(9))
                        If Not Reader.IsDBNull(7) Then .ReadUpdateRule = CStr(Reader.GetValue(7))
                        If Not Reader.IsDBNull(8) Then .ReadDeleteRule = CStr(Reader.GetValue(8))
                    End With
                    Relazioni.Add(DBRelationship)
                End While
            End Using
        End Using
        Return Relazioni
    End Function

    Private Shared Function CercaCampo(Universo As UniverseOfDBItems, NomeSchema As String, NomeOggetto As String, NomeCampo As String) As DBField
        Dim DBObject As DBObject = Nothing
        If Not Universo.DBObjects.TryGetValue(NomeSchema & "." & NomeOggetto, DBObject) Then Return Nothing
        If DBObject.DBFields Is Nothing OrElse Not DBObject.DBFields.ListaKey_Oggetti.ContainsKey(NomeCampo) Then Return Nothing
        Return DBObject.DBFields.ListaKey_Oggetti(NomeCampo)
    End Function

    ''' <summary>
    ''' Puts into ExtractionInfo.DBStructure.UniverseOfDBItems the relationships of the database's
    ''' foreign keys between objects of the given universe (which gives the objects and fields).
    ''' </summary>
    Public Sub FillRelationshipsFilterUpdateMappings(MessagingSystem As MessagingSystem, UniverseOfDBItems As UniverseOfDBItems)
        If ExtractionInfo.DBStructure Is Nothing Then ExtractionInfo.DBStructure = New DBStructure
        With ExtractionInfo.DBStructure
            .UniverseOfDBItems = New UniverseOfDBItems
            For Each DBObject As DBObject In UniverseOfDBItems.DBObjects.Values
                .UniverseOfDBItems.DBObjects.Add(DBObject.KeyDBObject, DBObject)
            Next
            For Each DBRelationship As DBRelationship In LeggiRelazioni(MessagingSystem, UniverseOfDBItems)
                If Not .UniverseOfDBItems.DBRelationships.ContainsKey(DBRelationship.KeyDBRelationship) Then .UniverseOfDBItems.DBRelationships.Add(DBRelationship.KeyDBRelationship, DBRelationship)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Lists every foreign key of the database, one column pair a line, in MessagingSystem's info
    ''' text.
    ''' </summary>
    Public Sub EstraiSoloListaRelazioni(MessagingSystem As MessagingSystem)
        DBConnection.ReOPENConnectionSeNecessario(MessagingSystem)
        Dim Conteggio As Integer = 0
        Using OleDbCommand As OleDbCommand = ComandoChiaviEsterne()
            Using Reader As OleDbDataReader = OleDbCommand.ExecuteReader()
                While Reader.Read
                    MessagingSystem.StoreMultiLineInfoText(Reader.GetValue(3).ToString & "." & Reader.GetValue(4).ToString & "." & Reader.GetValue(5).ToString & " --< " &
                                                           Reader.GetValue(0).ToString & "." & Reader.GetValue(1).ToString & "." & Reader.GetValue(2).ToString &
                                                           G_MyTab & "(" & Reader.GetValue(6).ToString & ")")
                    Conteggio += 1
                End While
            End Using
        End Using
        MessagingSystem.StatusLineSend(Conteggio & " relationships found")
    End Sub

End Class
