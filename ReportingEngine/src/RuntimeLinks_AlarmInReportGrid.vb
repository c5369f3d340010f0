' Carries the non-serialized links an AlarmInReportGrid needs after deserialization, its owning
' grid and tree nodes, which AlarmInReportGrid.Restore copies back into the alarm.
Imports System.Windows.Forms

Public Class RuntimeLinks_AlarmInReportGrid
    Public ReportGridVisual As ReportGridVisual
    Public TreeNodesAssociated_AlarmInReportGrid As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode)
    Public Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_AlarmInReportGrid As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
        Me.ReportGridVisual = ReportGridVisual
        Me.TreeNodesAssociated_AlarmInReportGrid = TreeNodesAssociated_AlarmInReportGrid
    End Sub
End Class
