Imports AppBasics

''' <summary>
''' A set of objects of the used universe joined by a set of its relationships (a tree: each
''' relationship brings one more object).
''' </summary>
<Serializable()> Public Class JoinPath
    Implements IoggettoWithBackupRestore
    Implements IObjectWithAssociatedTreeNodes

    Public DBObjectsInPath As SequentialSubsetOfDictionaryX(Of String, DBObject)
    Public DBRelationshipsInPath As SequentialSubsetOfDictionaryX(Of String, DBRelationship)
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)

    Public Sub New(DBObjects As DictionaryX(Of String, DBObject), DBRelationships As DictionaryX(Of String, DBRelationship))
        DBObjectsInPath = New SequentialSubsetOfDictionaryX(Of String, DBObject)(DBObjects)
        DBRelationshipsInPath = New SequentialSubsetOfDictionaryX(Of String, DBRelationship)(DBRelationships)
    End Sub

    Private Function Copia() As JoinPath
        Dim Nuova As New JoinPath(DBObjectsInPath.DictionaryX_Parent, DBRelationshipsInPath.DictionaryX_Parent)
        For Each DBObject As DBObject In DBObjectsInPath.OrderedSequence
            Nuova.DBObjectsInPath.AddSeq(DBObject.KeyDBObject)
        Next
        For Each DBRelationship As DBRelationship In DBRelationshipsInPath.OrderedSequence
            Nuova.DBRelationshipsInPath.AddSeq(DBRelationship.KeyDBRelationship)
        Next
        Return Nuova
    End Function

    ''' <summary>
    ''' True when every field in use belongs to an object of the path.
    ''' </summary>
    Public Function ContieneMicrocubo(DBFieldsInUso As DictionaryX(Of String, DBField)) As Boolean
        If DBFieldsInUso Is Nothing Then Return True
        For Each DBField As DBField In DBFieldsInUso.Values
            If Not DBObjectsInPath.ContainsKey(DBField.DBObject.KeyDBObject) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' True when the path joins its objects on the cluster's relationships, neither more nor fewer.
    ''' </summary>
    Public Function AppartieneAJoinPathCluster(JoinPathCluster As JoinPathCluster) As Boolean
        If JoinPathCluster.DBRelationships.Count <> DBRelationshipsInPath.Count Then Return False
        For Each Chiave As String In DBRelationshipsInPath.Keys
            If Not JoinPathCluster.DBRelationships.ContainsKey(Chiave) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The relationships of the used universe that bring into the path an object it lacks.
    ''' </summary>
    Private Function RelazioniVersoNuoviOggetti() As List(Of DBRelationship)
        Dim Relazioni As New List(Of DBRelationship)
        For Each DBRelationship As DBRelationship In DBRelationshipsInPath.DictionaryX_Parent.Values
            Dim ContienePK As Boolean = DBObjectsInPath.ContainsKey(DBRelationship.DBFieldPK.DBObject.KeyDBObject)
            Dim ContieneFK As Boolean = DBObjectsInPath.ContainsKey(DBRelationship.DBFieldFK.DBObject.KeyDBObject)
            If ContienePK Xor ContieneFK Then Relazioni.Add(DBRelationship)
        Next
        Return Relazioni
    End Function

    Private Sub AggiungiRelazione(DBRelationship As DBRelationship)
        DBRelationshipsInPath.AddSeq(DBRelationship.KeyDBRelationship)
        If DBObjectsInPath.ContainsKey(DBRelationship.DBFieldPK.DBObject.KeyDBObject) Then
            DBObjectsInPath.AddSeq(DBRelationship.DBFieldFK.DBObject.KeyDBObject)
        Else
            DBObjectsInPath.AddSeq(DBRelationship.DBFieldPK.DBObject.KeyDBObject)
        End If
    End Sub

    ''' <summary>
    ''' Grows the path one relationship at a time, one new path for each choice, and keeps in the
    ''' data source's SequenzeDiJoin the paths with the fewest objects that join every field in
    ''' use (CardinalitaMinimaPercorsoAmmissibile). Counter counts the paths made.
    ''' </summary>
    Public Sub AddDBObjectsAJoinPathCreandoNuoveJoinPaths(MessagingSystem As MessagingSystem, DBDataSource As DBDataSource, ByRef Counter As Integer)
        With DBDataSource.QueryBuildingInfo
            If ContieneMicrocubo(.UniverseOfDBItemsUsed.DBFieldsInUso) Then
                If DBObjectsInPath.Count < .CardinalitaMinimaPercorsoAmmissibile Then
                    .SequenzeDiJoin.Clear()
                    .CardinalitaMinimaPercorsoAmmissibile = DBObjectsInPath.Count
                End If
                If DBObjectsInPath.Count = .CardinalitaMinimaPercorsoAmmissibile AndAlso Not GiaPresente(.SequenzeDiJoin) Then .SequenzeDiJoin.Add(Me)
                Return
            End If
            ' A longer path cannot be among the shortest.
            If DBObjectsInPath.Count >= .CardinalitaMinimaPercorsoAmmissibile Then Return
        End With
        For Each DBRelationship As DBRelationship In RelazioniVersoNuoviOggetti()
            If MessagingSystem.UserAbortRequested Then Return
            Dim Nuova As JoinPath = Copia()
            Nuova.AggiungiRelazione(DBRelationship)
            Counter += 1
            Nuova.AddDBObjectsAJoinPathCreandoNuoveJoinPaths(MessagingSystem, DBDataSource, Counter)
        Next
    End Sub

    Private Function GiaPresente(JoinPaths As List(Of JoinPath)) As Boolean
        For Each Altra As JoinPath In JoinPaths
            If Altra.DBObjectsInPath.Count <> DBObjectsInPath.Count OrElse Altra.DBRelationshipsInPath.Count <> DBRelationshipsInPath.Count Then Continue For
            Dim Uguale As Boolean = True
            For Each Chiave As String In DBRelationshipsInPath.Keys
                If Not Altra.DBRelationshipsInPath.ContainsKey(Chiave) Then Uguale = False : Exit For
            Next
            If Uguale Then
                For Each Chiave As String In DBObjectsInPath.Keys
                    If Not Altra.DBObjectsInPath.ContainsKey(Chiave) Then Uguale = False : Exit For
                Next
            End If
            If Uguale Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Grows the path over every relationship of the used universe until it holds all the objects
    ''' reachable from it (a cluster of related objects); each object reached is recorded in
    ''' DictionaryOggettiSelezionatiDisponibili, so that it seeds no other cluster.
    ''' </summary>
    Public Sub AddDBObjectsAJoinPathCreandoNuoveJoinPathsForClustering(MessagingSystem As MessagingSystem, DBDataSource As DBDataSource, ByRef Counter As Integer,
                                                                       DictionaryOggettiSelezionatiDisponibili As DictionaryX(Of String, DBObject), ListaJoinPathsCluster As List(Of JoinPath))
        Dim Relazioni As List(Of DBRelationship) = RelazioniVersoNuoviOggetti()
        While Relazioni.Count > 0
            AggiungiRelazione(Relazioni(0))
            Relazioni = RelazioniVersoNuoviOggetti()
        End While
        For Each DBObject As DBObject In DBObjectsInPath.OrderedSequence
            If Not DictionaryOggettiSelezionatiDisponibili.ContainsKey(DBObject.KeyDBObject) Then DictionaryOggettiSelezionatiDisponibili.Add(DBObject.KeyDBObject, DBObject)
        Next
    End Sub

#Region "Backup/Restore"
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
    End Sub

    Public Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With DirectCast(RuntimeLinks, RuntimeLinks_JoinPath)
            DBObjectsInPath.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, .DBObjects)
            DBRelationshipsInPath.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, .DBRelationships)
            TreeNodesAssociated = .TreeNodesAssociated_JoinPath
        End With
    End Sub

    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_JoinPath)
        End Get
    End Property
#End Region

#Region "TreeView"
    Public Function RappresentazioneJoinPath() As String
        Dim Nomi As New List(Of String)
        For Each DBObject As DBObject In DBObjectsInPath.OrderedSequence
            Nomi.Add(DBObject.Name_DBObject)
        Next
        Return String.Join(" - ", Nomi)
    End Function

    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    Public Sub RefreshAllTreeNodes(RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, RappresentazioneJoinPath, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    Public Function TreeNodeAssociato(TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function

    Public Sub SetOnTreeNode(TreeNodeTarget As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_JoinPath, TreeView)
    End Sub

    ''' <summary>
    ''' One child node for each relationship of the path.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(TreeNode As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        For Each DBRelationship As DBRelationship In DBRelationshipsInPath.OrderedSequence
            Dim Nodo As New TreeNode(DBRelationship.RappresentazioneDBRelationship)
            DBRelationship.SetOnTreeNode(Nodo, TreeView)
            TreeNode.Nodes.Add(Nodo)
        Next
    End Sub

    Public Function Icon_JoinPath() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.JoinPath
    End Function
#End Region

End Class
