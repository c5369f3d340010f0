''' <summary>
''' An object shown on one or more TreeViews, one node per TreeView (see TreeProcedures).
''' </summary>
Public Interface IObjectWithAssociatedTreeNodes
    Property TreeNodesAssociated() As List(Of TreeNode)
    Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean)
    Sub RemoveAllTreeNodes()
    Sub RemoveTreeNode(ByVal TreeView As TreeView)
    Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode
    Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView)
    Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As TreeNode, ByVal TreeView As TreeView)
    Function Icon() As PublicEnumerations.Icone
End Interface
