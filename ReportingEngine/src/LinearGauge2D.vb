' Holds the settings of a linear gauge: percentage widths, light and dark gains, a KPI opacity and
' a draw style for the containers. Backup and Restore extend the base chart's versions by also
' saving or rebuilding DrawStyle_Containers. Restore needs a RuntimeLinks_LinearGauge2D. It passes
' the chart and bounding-box node lists to the base as a RuntimeLinks_GaugeChart and keeps the
' container node list for the container style. EditProperties keeps at most one live properties
' form per gauge.
Imports AppBasics
Imports AppBasics.Delegates_AppBasics
<Serializable()> Partial Public Class LinearGauge2D : Inherits GaugeChart

#Region " Constructor "

    ''' <summary>
    ''' Field initializers such as WidthPerc_Item = 100 run after MyBase.New and before
    ''' AssignDefaults, so AssignDefaults can override them.
    ''' </summary>
    Public Sub New(ByVal MultiGauge As MultiGauge)
        MyBase.New(MultiGauge)
        Call AssignDefaults()
    End Sub

#End Region

#Region " Restore | Backup "

    ''' <summary>
    ''' The base state is saved first, then the container style. The style is skipped when it is
    ''' Nothing, so a gauge without one still backs up.
    ''' </summary>
    Public Overrides Sub Backup()
        MyBase.Backup()
        If Me.DrawStyle_Containers IsNot Nothing Then Call Me.DrawStyle_Containers.Backup_DrawStyle()
    End Sub

    ''' <summary>
    ''' RuntimeLinks must convert to RuntimeLinks_LinearGauge2D, or CType throws. The base receives
    ''' a fresh RuntimeLinks_GaugeChart built from the same fields, so it never sees the container
    ''' node list.
    ''' </summary>
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim RestoreLink_LinearGauge2D As RuntimeLinks_LinearGauge2D = CType(RuntimeLinks, RuntimeLinks_LinearGauge2D)
        With RestoreLink_LinearGauge2D
            Call MyBase.Restore(MessagingSystem, New RuntimeLinks_GaugeChart(.MultiGauge, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
            If Me.DrawStyle_Containers IsNot Nothing Then Call Me.DrawStyle_Containers.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyle_Containers))
        End With
    End Sub

#End Region

#Region " Variables "

    ' Globali
    Public WidthPerc_Item As Integer = 100
    ''' <summary>
    ''' Percentages, such as a container at 50 and a meter at 60. They are kept as whole numbers.
    ''' </summary>
    Public WidthPerc_Container As Integer = 50
    Public WidthPerc_Meter As Integer = 60
    Public Opacity_KPI As Integer = 100
    Public LightGain_Containers As Integer = 70
    Public DarkGain_Containers As Integer = 100
    Public LightGain_KPI As Integer = 70
    Public DarkGain_KPI As Integer = 100

    ' Recupero valore
    <NonSerialized()> Public Top As Integer
    ''' <summary>
    ''' Not serialized: after deserialization Top and Base are 0 and MaxSize is empty until set
    ''' again.
    ''' </summary>
    <NonSerialized()> Public Base As Integer
    <NonSerialized()> Public MaxSize As SizeF

    ' Dimensioni
    Public Width_Item As Double = 30R
    ''' <summary>
    ''' No initializer, so these start at 0 unless AssignDefaults sets them.
    ''' </summary>
    Public Width_Container As Double
    Public Width_Meter As Double
    Public AlphaLevel_KPI As Integer

    ' Stili
    Public StyleTacche1 As Boolean

    ' Text Layers
    Public SharedAutomaticTextDistance As Integer = 10
    Public DisplayAutomaticTextLayers As Boolean = True

    ' Drawing styles
    Public DrawStyle_Containers As DrawStyle

    ' Properties form
    <NonSerialized()> Public LinearGaugePropertiesForm As LinearGaugePropertiesForm

#End Region

#Region " Properties "

    ''' <summary>
    ''' Tells callers which links type to build for Restore. It must agree with the cast at the top
    ''' of Restore.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType() As Type
        Get
            Return GetType(RuntimeLinks_LinearGauge2D)
        End Get
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Reuses the form while it exists and is not disposed, and only brings it forward. Otherwise
    ''' it creates a form wired to this gauge and the callback, owned by OwnerForm and shown
    ''' modeless.
    ''' </summary>
    Public Sub EditProperties(ByVal OwnerForm As Form, ByVal LinearGauge2D_RemoteNotificationStatusChanged As HandlerRealTimeInteraction)
        If Me.LinearGaugePropertiesForm Is Nothing OrElse Me.LinearGaugePropertiesForm.IsDisposed Then
            Me.LinearGaugePropertiesForm = New LinearGaugePropertiesForm()
            With Me.LinearGaugePropertiesForm
                .LinearGauge2D = Me
                .LinearGauge2D_RemoteNotificationStatusChanged = LinearGauge2D_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            With Me.LinearGaugePropertiesForm
                .Activate()
            End With
        End If
        ' Processes pending window messages so the form paints before control returns.
        Application.DoEvents()
    End Sub

#End Region

End Class
''' <summary>
''' Carries the base chart links plus the tree nodes tied to the container draw style, which Restore
''' hands to DrawStyle_Containers.
''' </summary>
Public Class RuntimeLinks_LinearGauge2D : Inherits RuntimeLinks_GaugeChart

    Sub New(ByVal MultiGauge As MultiGauge,
            ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode),
            ByVal TreeNodesAssociated_DrawStyle_Containers As List(Of System.Windows.Forms.TreeNode),
            ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode))

        MyBase.New(MultiGauge, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)

        Me.TreeNodesAssociated_DrawStyle_Containers = TreeNodesAssociated_DrawStyle_Containers

    End Sub

    Public TreeNodesAssociated_DrawStyle_Containers As List(Of System.Windows.Forms.TreeNode)

End Class
