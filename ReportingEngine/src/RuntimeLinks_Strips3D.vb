' Builds restore links that hand the grid-linked multichart and both tree-node lists to the linked
' 3D chart base, always with its boolean argument set to True.
Imports AppBasics

Public Class RuntimeLinks_Strips3D
    Inherits RuntimeLinks_LinkedChart3D
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode))
        MyBase.New(MultichartLinkedToGrid, True, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
    End Sub
End Class
