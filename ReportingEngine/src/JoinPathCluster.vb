Imports AppBasics

''' <summary>
''' The join paths that join their objects on the same relationships; the user chooses one
''' cluster, and any of its paths (UnaJoinPath) gives the query.
''' </summary>
<Serializable()> Public Class JoinPathCluster
    Implements IoggettoWithBackupRestore
    Implements IObjectWithAssociatedTreeNodes

    Public DBRelationships As SequentialSubsetOfDictionaryX(Of String, DBRelationship)
    Public JoinPaths As ListX(Of JoinPath)
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)

    ''' <summary>
    ''' Unique among clusters: the keys of its relationships, in order (the objects' keys when it
    ''' has none).
    ''' </summary>
    Public ReadOnly Property Key_JoinPathCluster As String
        Get
            Dim Chiavi As New List(Of String)(DBRelationships.Keys)
            If Chiavi.Count = 0 AndAlso UnaJoinPath IsNot Nothing Then Chiavi.AddRange(UnaJoinPath.DBObjectsInPath.Keys)
            Chiavi.Sort(StringComparer.InvariantCulture)
            Return String.Join("|", Chiavi)
        End Get
    End Property

    ''' <summary>
    ''' A path of the cluster (the first); Nothing when it has none.
    ''' </summary>
    Public ReadOnly Property UnaJoinPath As JoinPath
        Get
            If JoinPaths Is Nothing OrElse JoinPaths.Count = 0 Then Return Nothing
            Return JoinPaths(0)
        End Get
    End Property

#Region "Backup/Restore"
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
    End Sub

    Public Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With DirectCast(RuntimeLinks, RuntimeLinks_JoinPathCluster)
            If DBRelationships IsNot Nothing Then DBRelationships.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, .DBRelationships)
            If JoinPaths IsNot Nothing Then
                For Each JoinPath As JoinPath In JoinPaths
                    JoinPath.Restore(MessagingSystem, New RuntimeLinks_JoinPath(.DBObjects, .DBRelationships, Nothing))
                Next
            End If
            TreeNodesAssociated = .TreeNodesAssociated_JoinPathCluster
        End With
    End Sub

    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_JoinPathCluster)
        End Get
    End Property
#End Region

#Region "TreeView"
    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    Public Sub RefreshAllTreeNodes(RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, Key_JoinPathCluster, RappresentaMembri)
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
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_JoinPathCluster, TreeView)
    End Sub

    ''' <summary>
    ''' One child node for each relationship of the cluster.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(TreeNode As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        For Each DBRelationship As DBRelationship In DBRelationships.OrderedSequence
            Dim Nodo As New TreeNode(DBRelationship.RappresentazioneDBRelationship)
            DBRelationship.SetOnTreeNode(Nodo, TreeView)
            TreeNode.Nodes.Add(Nodo)
        Next
    End Sub

    Public Function Icon_JoinPathCluster() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.JoinPathCluster
    End Function
#End Region

End Class
