' Carries the grid and tree node lists that DrawStyleWithAlternate.Restore reattaches after
' deserialization, one list for the pair and one for each inner style.
Option Infer Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Data.SqlClient
Public Class RuntimeLinks_DrawStyleWithAlternate
    Public ReportGridVisual As ReportGridVisual
    Public TreeNodesAssociated_DrawStyleWithAlternate As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyle_StyleMain As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyle_Alternate As List(Of TreeNode)
    ''' <summary>
    ''' The third parameter fills the alternate list and the fourth the main list, the reverse of
    ''' field order, so callers pass alternate before main.
    ''' </summary>
    Public Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_DrawStyleWithAlternate As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyle_Alternate As List(Of TreeNode), TreeNodesAssociated_DrawStyle_StyleMain_Alternate As List(Of TreeNode))
        Me.ReportGridVisual = ReportGridVisual
        Me.TreeNodesAssociated_DrawStyleWithAlternate = TreeNodesAssociated_DrawStyleWithAlternate
        Me.TreeNodesAssociated_DrawStyle_StyleMain = TreeNodesAssociated_DrawStyle_StyleMain_Alternate

        Me.TreeNodesAssociated_DrawStyle_Alternate = TreeNodesAssociated_DrawStyle_Alternate
    End Sub
End Class
