' Carries the non-serialized links an ObjectInReportDocument needs after deserialization, its
' report document and tree nodes, which ObjectInReportDocument.Restore assigns back before
' converting any remaining position fields.
Imports System.Windows.Forms

Public Class RuntimeLinks_ObjectInReportDocument
    Public ReportDocument As ReportingEngine.ReportDocument
    Public TreeNodesAssociated_ObjectInReportDocument As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode)
    Public Sub New(ByVal ReportDocument As ReportingEngine.ReportDocument, ByVal TreeNodesAssociated_ObjectInReportDocument As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
        Me.ReportDocument = ReportDocument
        Me.TreeNodesAssociated_ObjectInReportDocument = TreeNodesAssociated_ObjectInReportDocument
    End Sub
End Class
