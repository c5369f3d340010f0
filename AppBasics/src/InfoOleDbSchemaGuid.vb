' Describes one OLE DB schema entry for display in a tree. Only its name is serialized; the
' DataTable, the Guid and the associated tree nodes are NonSerialized and must be filled again
' after loading. Every tree-node operation is passed to TreeProcedures, and the name is given to
' it when nodes are refreshed.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Data

<Serializable()> Public Class InfoOleDbSchemaGuid
    Implements IObjectWithAssociatedTreeNodes
    Public Name_InfoOleDbSchemaGuid As String
    ''' <summary>
    ''' NonSerialized, so the schema rows are Nothing after deserialization.
    ''' </summary>
    <NonSerialized()> Public DataTable_InfoOleDbSchemaGuid As DataTable
    ''' <summary>
    ''' NonSerialized, so the Guid returns as Guid.Empty after deserialization.
    ''' </summary>
    <NonSerialized()> Public Guid_InfoOleDbSchemaGuid As System.Guid


#Region "Gestione TreeNodesAssociated"

    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)

    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    Public Sub RefreshAllTreeNodes(RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        ' Hands this object and its name to TreeProcedures along with the member-representation
        ' flag.
        TreeProcedures.RefreshAllTreeNodes(Me, Name_InfoOleDbSchemaGuid, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    Public Function TreeNodeAssociato(TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        ' Picks, from TreeNodesAssociated, the node that belongs to the given TreeView.
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function

    Public Sub SetOnTreeNode(TreeNodeTarget As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode

        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_InfoOleDbSchemaGuid, TreeView)
    End Sub

    Sub CreaRappresentazioneMembriSuTreeNode(TreeNode_InfoOleDbSchemaGuid As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        Dim TN_InfoOleDbSchemaGuid As TreeNode = TreeNode_InfoOleDbSchemaGuid

    End Sub

    Function Icon_InfoOleDbSchemaGuid() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.InfoOleDbSchemaGuid
    End Function
#End Region
End Class
