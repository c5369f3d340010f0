''' <summary>
''' Keeps a report grid visual together with two tree node lists,
''' TreeNodesAssociated_DBObjectVirtual and TreeNodesAssociated_DBObjectVirtualWithETL, all set by
''' the constructor and left as public fields for callers to read or replace.
''' </summary>
Public Class RuntimeLinks_ReportGridEngine

    Public ReportGridVisual As ReportGridVisual

    Public TreeNodesAssociated_DBObjectVirtual As List(Of System.Windows.Forms.TreeNode)
    Public TreeNodesAssociated_DBObjectVirtualWithETL As List(Of System.Windows.Forms.TreeNode)

    Public Sub New(ReportGridVisual As ReportGridVisual,
                   TreeNodesAssociated_DBObjectVirtual As List(Of System.Windows.Forms.TreeNode),
                   TreeNodesAssociated_DBObjectVirtualWithETL As List(Of System.Windows.Forms.TreeNode))

        ' Each field keeps the caller's reference rather than a copy, so later changes to those
        ' lists show up here; null arguments are stored without any check.
        Me.ReportGridVisual = ReportGridVisual
        Me.TreeNodesAssociated_DBObjectVirtual = TreeNodesAssociated_DBObjectVirtual
        Me.TreeNodesAssociated_DBObjectVirtualWithETL = TreeNodesAssociated_DBObjectVirtualWithETL

    End Sub

End Class
