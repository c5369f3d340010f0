' Groups two string-keyed dictionaries, one of database objects and one of relationships, with a
' list of tree nodes for a join path or a join path cluster. Both classes have the same shape and
' only store what their constructors receive.
Imports AppBasics

Public Class RuntimeLinks_JoinPath
    Public DBObjects As DictionaryX(Of String, DBObject)
    Public DBRelationships As DictionaryX(Of String, DBRelationship)

    Public TreeNodesAssociated_JoinPath As List(Of TreeNode)

    ''' <summary>
    ''' The node list is stored as the same instance, so nodes the caller adds later show up here
    ''' too.
    ''' </summary>
    Public Sub New(ByRef DBObjects As DictionaryX(Of String, DBObject), ByRef DBRelationships As DictionaryX(Of String, DBRelationship), TreeNodesAssociated_JoinPath As List(Of TreeNode))
        Me.DBObjects = DBObjects
        Me.DBRelationships = DBRelationships
        Me.TreeNodesAssociated_JoinPath = TreeNodesAssociated_JoinPath
    End Sub
End Class

Public Class RuntimeLinks_JoinPathCluster
    Public DBObjects As DictionaryX(Of String, DBObject)
    Public DBRelationships As DictionaryX(Of String, DBRelationship)

    Public TreeNodesAssociated_JoinPathCluster As List(Of TreeNode)

    ''' <summary>
    ''' Works like the join path constructor and keeps the caller's node list rather than a copy.
    ''' </summary>
    Public Sub New(ByRef DBObjects As DictionaryX(Of String, DBObject), ByRef DBRelationships As DictionaryX(Of String, DBRelationship), TreeNodesAssociated_JoinPathCluster As List(Of TreeNode))
        Me.DBObjects = DBObjects
        Me.DBRelationships = DBRelationships
        Me.TreeNodesAssociated_JoinPathCluster = TreeNodesAssociated_JoinPathCluster
    End Sub
End Class
