Imports AppBasics

Public Module Procedures_DBRelationships

    ''' <summary>
    ''' For each object in a relationship, the objects related to it (either side), keyed by
    ''' KeyDBObject. An object related only to itself is listed with itself. Nothing when there is
    ''' no relationship list.
    ''' </summary>
    Public Function CreazioneListaAssociazioneTabelleConTabelle(DBRelationships As DictionaryX(Of String, DBRelationship)) As Dictionary(Of String, Dictionary(Of String, DBObject))
        If DBRelationships Is Nothing Then Return Nothing
        Dim Associazione As New Dictionary(Of String, Dictionary(Of String, DBObject))(StringComparer.InvariantCulture)
        For Each DBRelationship As DBRelationship In DBRelationships.Values
            Dim DBObjectPK As DBObject = DBRelationship.DBFieldPK.DBObject
            Dim DBObjectFK As DBObject = DBRelationship.DBFieldFK.DBObject
            AggiungiAssociazione(Associazione, DBObjectPK, DBObjectFK)
            AggiungiAssociazione(Associazione, DBObjectFK, DBObjectPK)
        Next
        Return Associazione
    End Function

    Private Sub AggiungiAssociazione(Associazione As Dictionary(Of String, Dictionary(Of String, DBObject)), DBObject As DBObject, DBObjectAssociato As DBObject)
        Dim Associati As Dictionary(Of String, DBObject) = Nothing
        If Not Associazione.TryGetValue(DBObject.KeyDBObject, Associati) Then
            Associati = New Dictionary(Of String, DBObject)(StringComparer.InvariantCulture)
            Associazione.Add(DBObject.KeyDBObject, Associati)
        End If
        If Not Associati.ContainsKey(DBObjectAssociato.KeyDBObject) Then Associati.Add(DBObjectAssociato.KeyDBObject, DBObjectAssociato)
    End Sub

End Module
