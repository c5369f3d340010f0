''' <summary>
''' Chart bound to a MultichartLinkedToGrid. The binding is not serialized, so Restore takes it from
''' a RuntimeLinks_LinkedChart, passes the tree-node lists on to Chart's Restore, and then
''' reattaches the grid chart. AssignDefaults and Backup only defer to the base.
''' </summary>
<Serializable()> Public Class LinkedChart
    Inherits Chart
    <NonSerialized()> Public MultichartLinkedToGrid As MultichartLinkedToGrid


    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        Me.MultichartLinkedToGrid = MultichartLinkedToGrid
    End Sub

    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()
    End Sub

#Region " Backup - Restore "

    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object)
        Dim Dummy As RuntimeLinks_LinkedChart = RuntimeLinks
        With Dummy
            ' The base receives a plain RuntimeLinks_Chart built from the same two lists.
            MyBase.Restore(MessagingSystem, New RuntimeLinks_Chart(.TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
            Me.MultichartLinkedToGrid = .MultichartLinkedToGrid
        End With
    End Sub

#End Region

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_LinkedChart)
        End Get
    End Property

End Class

''' <summary>
''' Extends the chart links with the grid-linked multichart that LinkedChart.Restore reattaches.
''' </summary>
Public Class RuntimeLinks_LinkedChart
    Inherits RuntimeLinks_Chart
    Public MultichartLinkedToGrid As MultichartLinkedToGrid

    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))
        MyBase.New(TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
        Me.MultichartLinkedToGrid = MultichartLinkedToGrid
    End Sub
End Class
