''' <summary>
''' Needle-style gauge chart that paints the layers of its MultiGauge; Restore only repacks its
''' links into a RuntimeLinks_GaugeChart for the base.
''' </summary>
<Serializable()> Public Class NeedleGauge2D
    Inherits GaugeChart
    <NonSerialized()> Public LayerDesignerForm As LayerDesignerForm
    Public Sub New(ByVal MultiGauge As MultiGauge)
        MyBase.New(MultiGauge)
        AssignDefaults()
    End Sub

#Region " Backup - Restore "

    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object)
        Dim Dummy As RuntimeLinks_NeedleGauge2D = RuntimeLinks
        With Dummy
            MyBase.Restore(MessagingSystem, New RuntimeLinks_GaugeChart(.MultiGauge, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Visits the layers from the last index down to 0, so the first layer is painted last and ends
    ''' up on top; with three layers the order is 2, 1, 0. All layers share one ByRef reference
    ''' rectangle, so a layer that changes it affects every layer drawn after it. A missing layer
    ''' list means nothing is drawn.
    ''' </summary>
    Public Overrides Sub DrawChart(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As System.Drawing.Rectangle)
        Dim Layer As LayerGauge
        If MultiGauge.Layers IsNot Nothing Then
            For Counter As Integer = MultiGauge.Layers.Count - 1 To 0 Step -1
                Layer = MultiGauge.Layers(Counter)
                Layer.DisegnaLayer_Needle(Graphics, RettangoloRiferimento)
            Next
        End If
    End Sub


    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_NeedleGauge2D)
        End Get
    End Property

End Class

Public Class RuntimeLinks_NeedleGauge2D
    Inherits RuntimeLinks_GaugeChart
    Public Sub New(ByVal MultiGauge As MultiGauge, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))
        MyBase.New(MultiGauge, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
    End Sub
End Class
