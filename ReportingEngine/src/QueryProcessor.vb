Imports AppBasics
Imports System.Text

''' <summary>
''' Writes the SQL of a join path (or a partition or stem of it): the query fields from its objects,
''' joined on its relationships, with the user's conditions.
''' </summary>
Public Class QueryProcessor

    Public DBConnection As DBConnection
    Public QueryFieldsInSELECT As List(Of QueryField)
    Public DBObjectsInPath As SequentialSubsetOfDictionaryX(Of String, DBObject)
    Public DBRelationshipInPath As SequentialSubsetOfDictionaryX(Of String, DBRelationship)
    Public DBRelationshipsTraCoppieDBObjects As DictionaryX(Of String, SubsetOfDictionaryX(Of String, DBRelationship))
    ''' <summary>
    ''' A query putting together several stems gives each row once (SELECT DISTINCT).
    ''' </summary>
    Public IsQueryComposita As Boolean

    Public Sub New(DBConnection As DBConnection)
        Me.DBConnection = DBConnection
    End Sub

    ''' <summary>
    ''' Appends one SELECT: the query fields, the path's objects in order, each joined to those
    ''' before it on the path's relationships between them (outer where the relationship includes
    ''' all rows of a side), then the replica's WHERE and HAVING conditions and, when some field
    ''' aggregates, GROUP BY the others.
    ''' </summary>
    Public Sub AppendTestoSingolaQuery(MessagingSystem As MessagingSystem, QueryTextSB As StringBuilder, ReplicaQuerySuCondizione As ReplicaQuerySuCondizione,
                                       DBRelationshipsTraCoppieDBObjects As DictionaryX(Of String, SubsetOfDictionaryX(Of String, DBRelationship)))
        QueryTextSB.Append("SELECT ")
        If IsQueryComposita Then QueryTextSB.Append("DISTINCT ")
        Dim Colonne As New List(Of String)
        Dim Raggruppamento As New List(Of String)
        Dim ConAggregazione As Boolean = False
        If QueryFieldsInSELECT IsNot Nothing Then
            ' A field name found in more than one object is named after its object too
            ' (orders_id), so that the columns of the result have different names.
            Dim NomiCampi As New Dictionary(Of String, Integer)(StringComparer.InvariantCultureIgnoreCase)
            For Each QueryField As QueryField In QueryFieldsInSELECT
                If QueryField.TipoQueryField = PublicEnumerations.TipoQueryField.DBField Then
                    Dim Nome As String = QueryField.DBField.NameInObjectFieldList_DBField
                    NomiCampi(Nome) = If(NomiCampi.ContainsKey(Nome), NomiCampi(Nome) + 1, 1)
                End If
            Next
            For Each QueryField As QueryField In QueryFieldsInSELECT
                Dim SenzaNome As Boolean = QueryField.UserName Is Nothing OrElse QueryField.UserName = String.Empty
                If SenzaNome AndAlso QueryField.TipoQueryField = PublicEnumerations.TipoQueryField.DBField AndAlso NomiCampi(QueryField.DBField.NameInObjectFieldList_DBField) > 1 Then
                    Colonne.Add(QueryField.EspressioneSQL(False) & " AS " & DBConnection.DelimitaNome(QueryField.DBField.DBObject.Name_DBObject & "_" & QueryField.DBField.NameInObjectFieldList_DBField, False))
                Else
                    Colonne.Add(QueryField.EspressioneSQLConNome(False))
                End If
                If QueryField.Aggregata Then ConAggregazione = True Else Raggruppamento.Add(QueryField.EspressioneSQL(False))
            Next
        End If
        If Colonne.Count = 0 Then Colonne.Add("*")
        QueryTextSB.Append(String.Join("," & vbCrLf & G_MyTab, Colonne))

        QueryTextSB.Append(vbCrLf & "FROM ")
        Dim Giunti As New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
        Dim RelazioniUsate As New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
        For Each DBObject As DBObject In DBObjectsInPath.OrderedSequence
            If Giunti.Count = 0 Then
                QueryTextSB.Append(DBObject.NameSchemaObjectOrAlias(False, PublicEnumerations.NameUsageInSQL.FromObject))
            Else
                Dim Condizioni As New List(Of String)
                Dim TuttiPK As Boolean = False, TuttiFK As Boolean = False
                For Each DBRelationship As DBRelationship In DBRelationshipInPath.OrderedSequence
                    If RelazioniUsate.ContainsKey(DBRelationship.KeyDBRelationship) Then Continue For
                    Dim ChiavePK As String = DBRelationship.DBFieldPK.DBObject.KeyDBObject, ChiaveFK As String = DBRelationship.DBFieldFK.DBObject.KeyDBObject
                    Dim Collega As Boolean = (ChiavePK = DBObject.KeyDBObject AndAlso Giunti.ContainsKey(ChiaveFK)) OrElse (ChiaveFK = DBObject.KeyDBObject AndAlso Giunti.ContainsKey(ChiavePK))
                    If Not Collega Then Continue For
                    RelazioniUsate.Add(DBRelationship.KeyDBRelationship, True)
                    Condizioni.Add(DBRelationship.FinalExpression)
                    ' "All rows" of the side being joined or of the sides already joined.
                    If DBRelationship.IncludeAllPKInJoin Then If ChiavePK = DBObject.KeyDBObject Then TuttiFK = True Else TuttiPK = True
                    If DBRelationship.IncludeAllFKInJoin Then If ChiaveFK = DBObject.KeyDBObject Then TuttiFK = True Else TuttiPK = True
                Next
                Dim Giunzione As String
                If TuttiPK AndAlso TuttiFK Then
                    Giunzione = Procedures_DataBase.StringaModalitaJoin(PublicEnumerations.ModalitaDiJoin.FullOuter)
                ElseIf TuttiPK Then
                    Giunzione = Procedures_DataBase.StringaModalitaJoin(PublicEnumerations.ModalitaDiJoin.LeftOuter)
                ElseIf TuttiFK Then
                    Giunzione = Procedures_DataBase.StringaModalitaJoin(PublicEnumerations.ModalitaDiJoin.RightOuter)
                Else
                    Giunzione = Procedures_DataBase.StringaModalitaJoin(PublicEnumerations.ModalitaDiJoin.Inner)
                End If
                If Condizioni.Count = 0 Then
                    ' An object without a relationship to those before it is crossed with them.
                    QueryTextSB.Append(vbCrLf & "CROSS JOIN " & DBObject.NameSchemaObjectOrAlias(False, PublicEnumerations.NameUsageInSQL.FromObject))
                Else
                    QueryTextSB.Append(vbCrLf & Giunzione.Trim & " " & DBObject.NameSchemaObjectOrAlias(False, PublicEnumerations.NameUsageInSQL.FromObject) &
                                       " ON " & String.Join(" AND ", Condizioni))
                End If
            End If
            Giunti(DBObject.KeyDBObject) = True
        Next

        If ReplicaQuerySuCondizione IsNot Nothing Then
            If ReplicaQuerySuCondizione.CondizioneWhere IsNot Nothing AndAlso ReplicaQuerySuCondizione.CondizioneWhere.Length > 0 Then
                QueryTextSB.Append(vbCrLf & "WHERE " & ReplicaQuerySuCondizione.CondizioneWhere.ToString)
            End If
        End If
        If ConAggregazione AndAlso Raggruppamento.Count > 0 Then QueryTextSB.Append(vbCrLf & "GROUP BY " & String.Join(", ", Raggruppamento))
        If ReplicaQuerySuCondizione IsNot Nothing Then
            If ReplicaQuerySuCondizione.CondizioneHaving IsNot Nothing AndAlso ReplicaQuerySuCondizione.CondizioneHaving.Length > 0 Then
                QueryTextSB.Append(vbCrLf & "HAVING " & ReplicaQuerySuCondizione.CondizioneHaving.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The query with the user's conditions: one SELECT for each replica (each group of
    ''' conditions), put together with UNION; the query as it is when there are no conditions. A
    ''' composite query (UNION of stems) is wrapped, and the replica's WHERE conditions apply to its
    ''' columns.
    ''' </summary>
    Public Sub CondizionaQuerySQL(MessagingSystem As MessagingSystem, QueryTextSB As StringBuilder, ReplicheQuerySuCondizioni As List(Of ReplicaQuerySuCondizione), QueryText As String,
                                  DBConnection As DBConnection, DBRelationshipsTraCoppieDBObjects As DictionaryX(Of String, SubsetOfDictionaryX(Of String, DBRelationship)))
        If ReplicheQuerySuCondizioni Is Nothing OrElse ReplicheQuerySuCondizioni.Count = 0 Then
            QueryTextSB.Append(QueryText)
            Return
        End If
        Dim Indice As Integer = 0
        For Each ReplicaQuerySuCondizione As ReplicaQuerySuCondizione In ReplicheQuerySuCondizioni
            If Indice > 0 Then QueryTextSB.Append(vbCrLf & "UNION " & vbCrLf & vbCrLf)
            If IsQueryComposita Then
                QueryTextSB.Append("SELECT * FROM (" & vbCrLf & QueryText.TrimEnd(";"c, " "c) & vbCrLf & ") " & DBConnection.DelimitaNome("tmp", True))
                If ReplicaQuerySuCondizione.CondizioneWhere IsNot Nothing AndAlso ReplicaQuerySuCondizione.CondizioneWhere.Length > 0 Then
                    QueryTextSB.Append(vbCrLf & "WHERE " & ReplicaQuerySuCondizione.CondizioneWhere.ToString)
                End If
            Else
                AppendTestoSingolaQuery(MessagingSystem, QueryTextSB, ReplicaQuerySuCondizione, DBRelationshipsTraCoppieDBObjects)
            End If
            Indice += 1
        Next
        If DBConnection.UseSemicolonInSQLCommands AndAlso Not QueryTextSB.ToString.EndsWith(";") Then QueryTextSB.Append(";")
    End Sub

End Class
