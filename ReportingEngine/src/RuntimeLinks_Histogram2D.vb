' Typed links bundle for restoring a Histogram2D. It passes its chart owner and six tree-node
' lists unchanged to the shared base, and its type is the one Histogram2D.Restore casts to.
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class RuntimeLinks_Histogram2D

    Inherits Runtimelinks_LinesOrHistogram2D

    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleLabels As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleValues As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleAxis As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleGrid As List(Of TreeNode), _
ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))

        MyBase.New(MultichartLinkedToGrid, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleLabels, TreeNodesAssociated_DrawStyleValues, TreeNodesAssociated_DrawStyleAxis, TreeNodesAssociated_DrawStyleGrid, TreeNodesAssociated_DrawStyleBoundingBox)

    End Sub

End Class
