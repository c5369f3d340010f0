''' <summary>
''' Serializable category object that carries a name and can be shown as nodes in TreeViews. Every
''' tree operation is handed to TreeProcedures, which receives this object, its name or its icon.
''' The node list is excluded from serialization, so it is not persisted with the object.
''' </summary>
<Serializable()> Public Class Category_DrawStyles
    Implements IObjectWithAssociatedTreeNodes
    Public Name_Category_DrawStyles As String

#Region "associazione a TreeNode"
    ''' <summary>
    ''' Marked NonSerialized, so after deserialization this is Nothing until the setter assigns a
    ''' list; TreeNodeAssociato reads it through the property.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)
    Public Property TreeNodesAssociated() As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        ' Passes Name_Category_DrawStyles together with the flag, so the name is read at refresh
        ' time; changing the name has no effect on nodes until this is called.
        TreeProcedures.RefreshAllTreeNodes(Me, Name_Category_DrawStyles, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_Category_DrawStyles, TreeView)
    End Sub
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_Category_DrawStyles As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        Dim TreeNodeTarget As TreeNode = TreeNode_Category_DrawStyles
        TreeNodeTarget = Nothing
    End Sub
#End Region
    ''' <summary>
    ''' Fixed enum value for this type, also handed to TreeProcedures.SetOnTreeNode when a node is
    ''' placed.
    ''' </summary>
    Public Function Icon_Category_DrawStyles() As AppBasics.PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.Category_DrawStyles
    End Function
End Class
