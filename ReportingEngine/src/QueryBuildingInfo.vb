Imports AppBasics

''' <summary>
''' What the query wizard of a data source builds on: the universe of database objects read from
''' the connection and the part of it in use, the join paths joining the objects in use and their
''' clusters (paths on the same relationships), the one chosen, the conditions and the wizard's
''' progress. Saved with the data source; Restore_QueryBuildingInfo relinks it.
''' </summary>
<Serializable()> Public Class QueryBuildingInfo

    <NonSerialized()> Public DBDataSource As DBDataSource

    Public UniverseOfDBItemsComplete As UniverseOfDBItems
    Public UniverseOfDBItemsUsed As UniverseOfDBItemsUsed

    Public SequenzeDiJoin As List(Of JoinPath)
    ''' <summary>
    ''' The fewest objects of a path joining every object in use.
    ''' </summary>
    Public CardinalitaMinimaPercorsoAmmissibile As Integer
    Public ListaJoinPathCluster As DictionaryX(Of String, JoinPathCluster)
    Public JoinPathClusterCorrente As JoinPathCluster
    ''' <summary>
    ''' The partition or stem whose query the manual refinement step starts from.
    ''' </summary>
    <NonSerialized()> Public PartizioneOGemmazioneCorrente As IOggettoConQueryProcessor

    Public QueryFields As List(Of QueryField)
    Public ReplicheQuerySuCondizioni As List(Of ReplicaQuerySuCondizione)
    Public RuntimeRetrievalInfo_QueryBuildingInfo As RuntimeRetrievalInfo_QueryBuildingInfo

    Public MaxWizardStepIniziato As Integer
    Public DBObjectListControlIsRolledUp As Boolean

    Public Sub New(DBDataSource As DBDataSource)
        Me.DBDataSource = DBDataSource
    End Sub

    ''' <summary>
    ''' True when several objects have fields in use and some of them has no relationship with
    ''' the others.
    ''' </summary>
    Public ReadOnly Property IsolatedObjectsArePresent As Boolean
        Get
            With UniverseOfDBItemsUsed
                If .DBObjectsOnDesignerPanelWithUsedFields Is Nothing OrElse .DBObjectsOnDesignerPanelWithUsedFields.Count < 2 Then Return False
                Return .DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships IsNot Nothing AndAlso .DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships.Count > 0
            End With
        End Get
    End Property

    ''' <summary>
    ''' The objects of the used universe that some path of SequenzeDiJoin goes through.
    ''' </summary>
    Public Sub CreaListaDBObjectsOnDesignerPanelUsatiTotalitaDellePaths()
        With UniverseOfDBItemsUsed
            SubsetOfDictionaryX(Of String, DBObject).NewIfNothingOrElseClear(.DBObjectsOnDesignerPanelUsatiTotalitaDellePaths, .DBObjects)
            If SequenzeDiJoin Is Nothing Then Return
            For Each JoinPath As JoinPath In SequenzeDiJoin
                For Each ChiaveDBObject As String In JoinPath.DBObjectsInPath.Keys
                    If Not .DBObjectsOnDesignerPanelUsatiTotalitaDellePaths.ContainsKey(ChiaveDBObject) Then .DBObjectsOnDesignerPanelUsatiTotalitaDellePaths.Add(ChiaveDBObject)
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' One node for each cluster (its relationships below it); the group box says how many there
    ''' are, and the list is rolled down to show them.
    ''' </summary>
    Public Sub FillTreeViewJoinPathCluster(TreeView As TreeView, GroupBox As GroupBox, RollingSystem As RollingSystem)
        TreeView.Nodes.Clear()
        Dim Numero As Integer = 0
        If ListaJoinPathCluster IsNot Nothing Then
            For Each JoinPathCluster As JoinPathCluster In ListaJoinPathCluster.Values
                Numero += 1
                Dim Nodo As New TreeNode("Relationship set " & Numero & " (" & JoinPathCluster.JoinPaths.Count & " paths)")
                JoinPathCluster.SetOnTreeNode(Nodo, TreeView)
                JoinPathCluster.CreaRappresentazioneMembriSuTreeNode(Nodo, TreeView)
                TreeView.Nodes.Add(Nodo)
            Next
        End If
        GroupBox.Text = "Relationship sets: " & Numero
        If Numero > 0 AndAlso RollingSystem IsNot Nothing Then RollingSystem.RollDown()
    End Sub

    Public Sub Backup_QueryBuildingInfo()
        If UniverseOfDBItemsComplete IsNot Nothing Then
            UniverseOfDBItemsComplete.DBObjects.Backup_DictionaryX()
            UniverseOfDBItemsComplete.DBRelationships.Backup_DictionaryX()
        End If
        If UniverseOfDBItemsUsed IsNot Nothing Then
            UniverseOfDBItemsUsed.DBObjects.Backup_DictionaryX()
            UniverseOfDBItemsUsed.DBRelationships.Backup_DictionaryX()
        End If
    End Sub

    ''' <summary>
    ''' Relinks the objects to the data source's connection, the relationships to their fields
    ''' and the join paths to the used universe.
    ''' </summary>
    Public Sub Restore_QueryBuildingInfo(MessagingSystem As MessagingSystem, DBDataSource As DBDataSource)
        Me.DBDataSource = DBDataSource
        For Each Universo As UniverseOfDBItems In New UniverseOfDBItems() {UniverseOfDBItemsComplete, UniverseOfDBItemsUsed}
            If Universo Is Nothing Then Continue For
            Universo.DBObjects.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_DBObject(DBDataSource.DBConnection, Nothing), Nothing)
            Universo.DBRelationships.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_DBRelationship(Universo.DBObjects, Nothing), Nothing)
        Next
        If UniverseOfDBItemsUsed Is Nothing Then Return
        UniverseOfDBItemsUsed.AggiornaInsiemiInUso()
        If SequenzeDiJoin IsNot Nothing Then
            For Each JoinPath As JoinPath In SequenzeDiJoin
                JoinPath.Restore(MessagingSystem, New RuntimeLinks_JoinPath(UniverseOfDBItemsUsed.DBObjects, UniverseOfDBItemsUsed.DBRelationships, Nothing))
            Next
        End If
        If ListaJoinPathCluster IsNot Nothing Then
            For Each JoinPathCluster As JoinPathCluster In ListaJoinPathCluster.Values
                JoinPathCluster.Restore(MessagingSystem, New RuntimeLinks_JoinPathCluster(UniverseOfDBItemsUsed.DBObjects, UniverseOfDBItemsUsed.DBRelationships, Nothing))
            Next
        End If
        If JoinPathClusterCorrente IsNot Nothing AndAlso (ListaJoinPathCluster Is Nothing OrElse Not ListaJoinPathCluster.ContainsValue(JoinPathClusterCorrente)) Then
            JoinPathClusterCorrente.Restore(MessagingSystem, New RuntimeLinks_JoinPathCluster(UniverseOfDBItemsUsed.DBObjects, UniverseOfDBItemsUsed.DBRelationships, Nothing))
        End If
    End Sub

End Class
