' Holds the runtime objects a grid function needs after being restored: the owning grid visual and
' the tree nodes showing it, both given to the constructor.
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class RuntimeLinks_FunctionForGrid
    '----------------------------
    Public ReportGridVisual As ReportGridVisual
    Public TreeNodesAssociated_FunctionForGrid As List(Of TreeNode)
    '------------------------
    Public Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_FunctionForGrid As List(Of TreeNode))
        Me.ReportGridVisual = ReportGridVisual
        Me.TreeNodesAssociated_FunctionForGrid = TreeNodesAssociated_FunctionForGrid
    End Sub
    '--------------------------------
End Class
