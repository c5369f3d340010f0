''' -----------------------------------------------------------------------------
''' Class:	UniverseOfDBItems
''' -----------------------------------------------------------------------------
''' <summary>
''' Complete rappresentation of an universe of database items.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<Serializable()> _
Public Class UniverseOfDBItems

#Region " Variables "

    ''' <summary>
    ''' Keys compare case-sensitively under the invariant culture, so two keys that differ only in
    ''' case are kept as separate entries.
    ''' </summary>
    Public DBObjects As New AppBasics.DictionaryX(Of String, DBObject)(StringComparer.InvariantCulture) ' It can be a table, view or stored procedure
    ''' <summary>
    ''' Filled by key and read back by KeyDBRelationship, which FillUpdateUniverseOfDBItemsUsed uses
    ''' as the key when copying.
    ''' </summary>
    Public DBRelationships As New AppBasics.DictionaryX(Of String, DBRelationship)(StringComparer.InvariantCulture)

    Public HideDBObjectIfMatchesRegex As Boolean, HideDBObjectIfNotMatchesRegex As Boolean, Regex_DBObjectIfMatchesRegex As String, Regex_DBObjectIfNotMatchesRegex As String

#End Region


#Region " Methods "

    ''' <summary>
    ''' Only the two collections are emptied; the four regex filter settings keep their values.
    ''' </summary>
    Public Sub Clear()
        DBObjects.Clear()
        DBRelationships.Clear()

    End Sub

    ''' <summary>
    ''' Works in two passes: the first reserves every name already in use, the second gives each
    ''' uncloned table that lacks an alias a new one that differs from all reserved names.
    ''' </summary>
    Public Sub AliasRegeneration()

        ' Used as a set of taken names; ignoring case means "O" and "o" count as the same alias.
        Dim KeyGenerator_AllAliases As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)

        For Each O In DBObjects.Values
            With O
                If .IsClone Then
                    ' Clones reserve their object name rather than an alias, and the ContainsKey
                    ' guard lets several clones with the same name pass.
                    If Not KeyGenerator_AllAliases.ContainsKey(.Name_DBObject) Then KeyGenerator_AllAliases.Add(.Name_DBObject, False)
                Else
                    If .AliasName IsNot Nothing Then
                        ' Unlike the clone branch, this Add has no guard, so an alias already
                        ' collected (from another object or a clone name, ignoring case) raises an
                        ' ArgumentException.
                        KeyGenerator_AllAliases.Add(.AliasName, False)
                    End If
                End If
            End With
        Next

        ' Aliases are assigned only after every existing name is reserved, so a generated alias
        ' cannot collide with one met later in the loop.
        For Each O In DBObjects.Values
            With O
                If Not .IsClone AndAlso .AliasName Is Nothing AndAlso .DBObjectRoleInDesigner = AppBasics.PublicEnumerations.DBObjectRoleInDesigner.Table Then
                    ' The seed is the first character of the name, for example "O" for "Orders";
                    ' Math.Min keeps Substring valid when the name is empty, which gives an empty
                    ' seed.
                    .AliasName = AppBasics.Procedures_Application.GeneraNuovoNome(.Name_DBObject.Substring(0, Math.Min(1, .Name_DBObject.Length)), KeyGenerator_AllAliases, False)
                    ' Reserving the new alias at once means the next table with the same initial
                    ' is given a different name.
                    KeyGenerator_AllAliases.Add(.AliasName, False)
                End If
            End With
        Next

    End Sub


    ''' <summary>
    ''' Rebuilds, on every object, the PK and FK field dictionaries and the external-relationship
    ''' flag from the current relationships, counting only relationships whose two fields are still
    ''' found in their objects' field lists.
    ''' </summary>
    Public Sub CreateRelationshipsInformationOnObjects(ByVal MessagingSystem As AppBasics.MessagingSystem)

        Try


            'LAVORAZIONE SU Relationships:
            MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow("Creating Relationship information for Objects...")

            '   CREAZIONE INFO DBRELATIONSHIPS SU TABELLE:
            For Each T In DBObjects.Values
                ' The dictionaries go back to Nothing and are created only when a relationship
                ' needs them, so an object with no relationship keeps Nothing rather than an empty
                ' dictionary.
                T.SoloNomiDBFieldsPK = Nothing
                T.SoloNomiDBFieldsFK = Nothing
                T.HasExternaRelationshipInCompleteUniverse = False
            Next
            ' This exit is inside the Try, so WaitCursorClose still runs. It comes after the
            ' reset, so objects keep nothing from the previous call.
            If DBRelationships.Count = 0 Then Exit Sub

            For Each R In DBRelationships.Values
                Dim F_PK As DBField = Nothing
                Dim F_FK As DBField = Nothing

                ' Fields are looked up by NameInObjectFieldList_DBField; if a field no longer
                ' exists in its object's list, the relationship is skipped.
                If R.DBFieldPK.DBObject.DBFields.ListaKey_Oggetti.ContainsKey(R.DBFieldPK.NameInObjectFieldList_DBField) Then F_PK = R.DBFieldPK.DBObject.DBFields.ListaKey_Oggetti(R.DBFieldPK.NameInObjectFieldList_DBField)
                If R.DBFieldFK.DBObject.DBFields.ListaKey_Oggetti.ContainsKey(R.DBFieldFK.NameInObjectFieldList_DBField) Then F_FK = R.DBFieldFK.DBObject.DBFields.ListaKey_Oggetti(R.DBFieldFK.NameInObjectFieldList_DBField)

                If F_PK IsNot Nothing Then
                    If F_FK IsNot Nothing Then
                        With R.DBFieldPK
                            If .DBObject.SoloNomiDBFieldsPK Is Nothing Then .DBObject.SoloNomiDBFieldsPK = New AppBasics.DictionaryX(Of String, DBField)(StringComparer.InvariantCulture)
                            ' The value stored is the relationship's own field object, not the
                            ' F_PK found above, because the lookup only checks that the field is
                            ' present.
                            If Not .DBObject.SoloNomiDBFieldsPK.ContainsKey(.NameInObjectFieldList_DBField) Then .DBObject.SoloNomiDBFieldsPK.Add(.NameInObjectFieldList_DBField, R.DBFieldPK)
                        End With
                        With R.DBFieldFK
                            If .DBObject.SoloNomiDBFieldsFK Is Nothing Then .DBObject.SoloNomiDBFieldsFK = New AppBasics.DictionaryX(Of String, DBField)(StringComparer.InvariantCulture)
                            If Not .DBObject.SoloNomiDBFieldsFK.ContainsKey(.NameInObjectFieldList_DBField) Then .DBObject.SoloNomiDBFieldsFK.Add(.NameInObjectFieldList_DBField, R.DBFieldFK)
                        End With

                        ' A relationship from an object to itself fills the PK/FK dictionaries but
                        ' does not count as external.
                        If R.DBFieldPK.DBObject.KeyDBObject <> R.DBFieldFK.DBObject.KeyDBObject Then
                            R.DBFieldPK.DBObject.HasExternaRelationshipInCompleteUniverse = True
                            R.DBFieldFK.DBObject.HasExternaRelationshipInCompleteUniverse = True
                        End If
                    End If
                End If
            Next
        Finally
            MessagingSystem.WaitCursorClose(True)
        End Try

    End Sub


    ''' <summary>
    ''' Builds one top-level node per object that has fields, either all of them or only those with
    ''' relationships; under each node go the related objects, and under each pair go its
    ''' relationships with PK and FK leaves.
    ''' </summary>
    Public Sub GeneraAlberoCrossMap(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal TreeView As TreeView, ByVal SoloDBObjectsConRelationships As Boolean)

        ' This check runs before any status or progress output starts, so nothing needs closing
        ' here.
        If DBRelationships Is Nothing Then
            MsgBox("Relationships list Nothing", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' The map goes from an object's key to the objects it is related to, as the ContainsKey
        ' and TryGetValue calls on KeyDBObject below show.
        Dim AssociazioneTabelleConTabelle As Dictionary(Of String, Dictionary(Of String, DBObject)) = Procedures_DBRelationships.CreazioneListaAssociazioneTabelleConTabelle(DBRelationships)
        ' A missing map ends the method quietly, before the progress indicator is initialised.
        If AssociazioneTabelleConTabelle Is Nothing Then Exit Sub

        MessagingSystem.StatusLineSend("Genenerating Relationship tree...")
        ' The maximum is the total object count; the advance at the end of each iteration runs for
        ' skipped objects as well, so the bar reaches it.
        MessagingSystem.ProgressIndicatorInitialize(0, DBObjects.Values.Count)

        Dim NodiDaCaricare As New List(Of TreeNode)

        For Each DB_Object In DBObjects.Values
            With DB_Object
                If .DBFields IsNot Nothing Then

                    ' When SoloDBObjectsConRelationships is False, every object with fields gets a
                    ' node, related or not.
                    If AssociazioneTabelleConTabelle.ContainsKey(DB_Object.KeyDBObject) OrElse SoloDBObjectsConRelationships = False Then

                        Dim NodoDBO As New TreeNode(DB_Object.NameSchemaObject)
                        DB_Object.SetOnTreeNode(NodoDBO, TreeView)

                        Dim DictionaryObj As Dictionary(Of String, DBObject) = Nothing
                        AssociazioneTabelleConTabelle.TryGetValue(DB_Object.KeyDBObject, DictionaryObj)

                        ' A placeholder child marks an object that has no related objects.
                        If DictionaryObj Is Nothing Then
                            Dim NodoNoRelationship As New TreeNode("No tables in relationship with " & DB_Object.NameSchemaObject)
                            AppBasics.Procedures_Application.ImpostaIconaNodo(NodoNoRelationship, 70)
                            NodoDBO.Nodes.Add(NodoNoRelationship)
                        Else

                            For Each objDBO In DictionaryObj.Values
                                With objDBO
                                    Dim NodoDBOInRelationship As New TreeNode(objDBO.NameSchemaObject)
                                    objDBO.SetOnTreeNode(NodoDBOInRelationship, TreeView)
                                    NodoDBO.Nodes.Add(NodoDBOInRelationship)

                                    ' Every relationship is scanned for every related pair, so the
                                    ' cost grows with objects × related objects × relationships.
                                    For Each R In DBRelationships.Values
                                        With R
                                            ' The empty branches accept a match in either
                                            ' direction: a relationship Orders.CustomerId →
                                            ' Customers.Id appears under Customers/Orders and
                                            ' under Orders/Customers; every other relationship is
                                            ' skipped.
                                            If DB_Object Is R.DBFieldPK.DBObject AndAlso objDBO Is R.DBFieldFK.DBObject Then
                                            ElseIf DB_Object Is R.DBFieldFK.DBObject AndAlso objDBO Is R.DBFieldPK.DBObject Then
                                            Else
                                                Continue For
                                            End If

                                            Dim NodoRelazione As New TreeNode("Relationship")
                                            ' The relationship node and its PK and FK leaves all
                                            ' carry the same R, so selecting any of the three
                                            ' refers to one relationship.
                                            R.SetOnTreeNode(NodoRelazione, TreeView)
                                            NodoDBOInRelationship.Nodes.Add(NodoRelazione)

                                            Dim NodoPK As New TreeNode("PK: " & R.DBFieldPK.NameFieldWithObject)
                                            R.SetOnTreeNode(NodoPK, TreeView)
                                            NodoRelazione.Nodes.Add(NodoPK)

                                            Dim NodoFK As New TreeNode("FK: " & R.DBFieldFK.NameFieldWithObject)
                                            R.SetOnTreeNode(NodoFK, TreeView)
                                            NodoRelazione.Nodes.Add(NodoFK)

                                        End With
                                    Next
                                End With
                            Next
                        End If

                        ' Nodes are collected first and placed in the TreeView with a single call
                        ' once the loop ends.
                        NodiDaCaricare.Add(NodoDBO)

                    End If
                End If
            End With
            MessagingSystem.ProgressIndicatorAdvance()
        Next

        MessagingSystem.StatusLineSend("Preparing to display...")
        AppBasics.Procedures_ArrayList.CaricaListaNodiSuTreeView(NodiDaCaricare, TreeView, False, False)

        ' Status is cleared and progress closed only when the method finishes normally; there is
        ' no Finally here.
        MessagingSystem.StatusLineSend("")
        MessagingSystem.ProgressIndicatorClose()

    End Sub


#End Region

End Class


''' -----------------------------------------------------------------------------
''' Class:	UniverseOfDBItemsUsed
''' -----------------------------------------------------------------------------
''' <summary>
''' L'Universo è composta da quegli elementi che sono usati da una ReportPage.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<Serializable()> _
Public Class UniverseOfDBItemsUsed : Inherits UniverseOfDBItems

#Region " Variables "

    ''' <summary>
    ''' These derived sets are not serialized, so after deserialization they stay Nothing until
    ''' AggiornaInsiemiInUso rebuilds them.
    ''' </summary>
    <NonSerialized()> Public DBObjectsOnDesignerPanelWithUsedFields As AppBasics.SubsetOfDictionaryX(Of String, DBObject) ' It can be a table, view or stored procedure
    <NonSerialized()> Public DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships As AppBasics.SubsetOfDictionaryX(Of String, DBObject)
    <NonSerialized()> Public DBObjectsOnDesignerPanelUsatiTotalitaDellePaths As AppBasics.SubsetOfDictionaryX(Of String, DBObject)

    <NonSerialized()> Public DBFieldsInUso As AppBasics.DictionaryX(Of String, DBField)
    ''' <summary>
    ''' Keyed by the symmetric key of an object pair; each value is a subset of this universe's
    ''' DBRelationships.
    ''' </summary>
    <NonSerialized()> Public DBRelationshipsTraCoppieDBObjects As AppBasics.DictionaryX(Of String, AppBasics.SubsetOfDictionaryX(Of String, DBRelationship))


#End Region


#Region " Methods "

    ''' <summary>
    ''' Refills this universe from the complete one, holding the same object and relationship
    ''' instances by reference: only objects with the Table role, and only relationships with both
    ''' ends among them; it then recomputes the used-universe flags and the derived sets.
    ''' </summary>
    Public Sub FillUpdateUniverseOfDBItemsUsed(ByVal UniverseOfDBItemsComplete As UniverseOfDBItems, ByVal RiassegnaAlias As Boolean)

        ' Aliases are regenerated on the complete universe, which this one then shares through the
        ' same object references.
        If RiassegnaAlias Then UniverseOfDBItemsComplete.AliasRegeneration()

        AppBasics.DictionaryX(Of String, DBObject).NewIfNothingOrElseClear(DBObjects, StringComparer.InvariantCulture)
        AppBasics.DictionaryX(Of String, DBRelationship).NewIfNothingOrElseClear(DBRelationships, StringComparer.InvariantCulture)

        With UniverseOfDBItemsComplete


            For Each DB_Object In .DBObjects.Values
                With DB_Object
                    If .DBObjectRoleInDesigner = AppBasics.PublicEnumerations.DBObjectRoleInDesigner.Table Then
                        DBObjects.Add(.KeyDBObject, DB_Object)
                    End If
                    ' The flag is cleared on every object, including non-tables, because the loop
                    ' below sets it again only from the relationships that are kept.
                    .HasExternaRelationshipInUsedUniverse = False
                End With
            Next

            For Each R In .DBRelationships.Values
                With R
                    ' A relationship that touches any object without the Table role is left out of
                    ' the used universe.
                    If DBObjects.ContainsKey(.DBFieldPK.DBObject.KeyDBObject) AndAlso DBObjects.ContainsKey(.DBFieldFK.DBObject.KeyDBObject) Then
                        DBRelationships.Add(.KeyDBRelationship, R)

                        ' As in the complete universe, a self-relationship does not set the
                        ' external flag.
                        If .DBFieldPK.DBObject.KeyDBObject <> .DBFieldFK.DBObject.KeyDBObject Then
                            .DBFieldPK.DBObject.HasExternaRelationshipInUsedUniverse = True
                            .DBFieldFK.DBObject.HasExternaRelationshipInUsedUniverse = True
                        End If
                    End If
                End With
            Next
        End With

        ' Must run last, since it reads the membership and HasExternaRelationshipInUsedUniverse
        ' values set above.
        AggiornaInsiemiInUso()

    End Sub

    ''' <summary>
    ''' Rebuilds the runtime sets derived from the objects and relationships of this universe: the
    ''' fields checked for the query, the objects having some (with or without a relationship to
    ''' others), and for each pair of objects the relationships between them.
    ''' </summary>
    Public Sub AggiornaInsiemiInUso()
        AppBasics.DictionaryX(Of String, DBField).NewIfNothingOrElseClear(DBFieldsInUso, StringComparer.InvariantCulture)
        ' The subsets are tied to DBObjects as their parent and hold only keys, added below by
        ' KeyDBObject.
        AppBasics.SubsetOfDictionaryX(Of String, DBObject).NewIfNothingOrElseClear(DBObjectsOnDesignerPanelWithUsedFields, DBObjects)
        AppBasics.SubsetOfDictionaryX(Of String, DBObject).NewIfNothingOrElseClear(DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships, DBObjects)
        AppBasics.DictionaryX(Of String, AppBasics.SubsetOfDictionaryX(Of String, DBRelationship)).NewIfNothingOrElseClear(DBRelationshipsTraCoppieDBObjects, StringComparer.InvariantCulture)
        For Each DB_Object In DBObjects.Values
            ' An object whose field list is Nothing is skipped and cannot appear in any of the
            ' used sets.
            If DB_Object.DBFields Is Nothing Then Continue For
            Dim ConCampiInUso As Boolean = False
            ' OrderedSequence sets the order in which fields go into DBFieldsInUso.
            For Each Campo As DBField In DB_Object.DBFields.OrderedSequence
                If Campo.CheckedForInclusionInQuery Then
                    ' This Add has no guard, so two checked fields with the same KeyName_DBField
                    ' raise an ArgumentException.
                    DBFieldsInUso.Add(Campo.KeyName_DBField, Campo)
                    ConCampiInUso = True
                End If
            Next
            If ConCampiInUso Then
                DBObjectsOnDesignerPanelWithUsedFields.Add(DB_Object.KeyDBObject)
                ' Relies on HasExternaRelationshipInUsedUniverse as set by
                ' FillUpdateUniverseOfDBItemsUsed, so calling this method alone uses the flags as
                ' they last stood.
                If Not DB_Object.HasExternaRelationshipInUsedUniverse Then DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships.Add(DB_Object.KeyDBObject)
            End If
        Next
        For Each R In DBRelationships.Values
            ' The key is symmetric, so relationships A→B and B→A fall under one entry for the
            ' pair.
            Dim ChiaveCoppia As String = AppBasics.Procedures_String.ChiaveSimmetrica(R.DBFieldPK.DBObject.KeyDBObject, R.DBFieldFK.DBObject.KeyDBObject)
            ' The pair's subset is created the first time the pair is seen and is linked to
            ' DBRelationships as its parent.
            If Not DBRelationshipsTraCoppieDBObjects.ContainsKey(ChiaveCoppia) Then DBRelationshipsTraCoppieDBObjects.Add(ChiaveCoppia, New AppBasics.SubsetOfDictionaryX(Of String, DBRelationship)(DBRelationships))
            DBRelationshipsTraCoppieDBObjects(ChiaveCoppia).Add(R.KeyDBRelationship)
        Next
    End Sub


#End Region

End Class
