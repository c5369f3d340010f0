' Represents a spacing field, a report field kind that holds no data of its own. Every data query
' reports nothing: no alarms, no roll-up or drill-down, one entity and no totals, and no members
' under its tree node. Restore turns its spacing links into base links and lets the base class do
' the whole restore.
Imports System.Windows.Forms
Imports AppBasics

<Serializable()> Public Class ReportFieldSpacing : Inherits ReportField
  Sub New(ByVal ReportGridVisual As ReportGridVisual)
    MyBase.New(ReportGridVisual)
    Me.TipoReportField = TipoReportField.Spacing
  End Sub
  Public Overrides Sub Backup()
    MyBase.Backup()
  End Sub
  ''' <summary>
  ''' Repacks the spacing links into a plain RuntimeLinks_ReportField before the base Restore casts
  ''' them; RuntimeLinks must be a RuntimeLinks_ReportFieldSpacing, or the cast throws.
  ''' </summary>
  Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
    With DirectCast(RuntimeLinks, RuntimeLinks_ReportFieldSpacing)
      MyBase.Restore(MessagingSystem, New RuntimeLinks_ReportField(.ReportGridVisual, .TreeNodesAssociated_ReportField))
    End With
  End Sub
  Public Overrides Sub AggancioComparatore()
  End Sub
  Public Overrides Function HaSegnalatoriSuValoriOppureSuTotali() As Boolean
    Return False
  End Function
  Public Overrides Function RollUpAllValuesIfApplicable(ByVal CheckIfRollUpPossible As Boolean) As Boolean
    Return False
  End Function
  Public Overrides Function DrillDownAllValuesIfApplicable(ByVal CheckIfDrillDownPossible As Boolean) As Boolean
    Return False
  End Function
  ''' <summary>
  ''' Counts as a single entity, so it takes up one position in the layout.
  ''' </summary>
  Public Overrides Function NumberOfEntities() As Integer
    Return 1
  End Function
  Public Overrides Function NumberOfTotalEntities() As Integer
    Return 0
  End Function
  Public Overrides Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView)
  End Sub
  ''' <summary>
  ''' Tells callers to supply spacing links, which the Restore override above requires.
  ''' </summary>
  Public Overrides ReadOnly Property RestoreLinksType() As System.Type
    Get
      Return GetType(RuntimeLinks_ReportFieldSpacing)
    End Get
  End Property
End Class
Public Class RuntimeLinks_ReportFieldSpacing : Inherits RuntimeLinks_ReportField
  Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_ReportField As List(Of TreeNode))
    MyBase.New(ReportGridVisual, TreeNodesAssociated_ReportField)
  End Sub
End Class
