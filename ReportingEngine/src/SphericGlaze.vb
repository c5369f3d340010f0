' Draws a shaded elliptical glaze with an inner gradient as one layer of a needle gauge or a
' linear gauge. Sizes, shifts, arc size and gradient geometry are stored as percentages and scaled
' to the target rectangle at draw time. Both draw paths then call DrawEllipse3D. DrawStyleSurround
' and DrawStyleCenter supply the two colors, each with its own alpha. Backup and Restore walk both
' styles after the base layer. Restore needs a RuntimeLinks_SphericGlaze carrying a node list for
' each style. EditLayer and ActivateForm manage a single modeless properties form.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports AppBasics.Procedures_Application
Imports AppBasics.Procedures_Graphics
Imports AppBasics.Delegates_AppBasics

<Serializable()> Public Class SphericGlaze : Inherits LayerGauge

#Region " Constructor "

    Public Sub New(ByVal MultiGauge As MultiGauge)

        MyBase.New(MultiGauge)

        ' The layer type is set before AssignDefault runs.
        Me.GaugeLayerType = PublicEnumerations.GaugeLayerType.Spherical
        Call AssignDefault()

    End Sub
    ''' <summary>
    ''' ShiftX and ShiftY are not assigned here, so a new layer is centered. Each style rebuilds its
    ''' brushes and pens after its color and opacity are set, so drawing uses the new values.
    ''' </summary>
    Public Sub AssignDefault()
        Name_Layer = NewLayerName()
        Visible = True
        ' With Centrale, both draw methods pass DisegnaAnelloIntero = True to DrawEllipse3D. Any
        ' other type passes False.
        SphericGlazeType = PublicEnumerations.SphericGlazeType.Centrale
        Start = 0
        Span = 360
        Width = 100
        Height = 100
        KeepH_Equal_W = True
        ArcSize = 30
        GradientOffsetX = 4
        GradientOffsetY = 2
        Width_Gradient = 30
        Height_Gradient = 30
        BlendShape = PublicEnumerations.BlendShape.Focus
        GradientFocus = 50
        KeepH_Equal_W_Gradient = True

        DrawStyleCenter = New AppBasics.DrawStyle
        With DrawStyleCenter
            .Forecolor = Color.White
            .OpacityPercentage_Forecolor = 100
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With

        DrawStyleSurround = New AppBasics.DrawStyle
        With DrawStyleSurround
            .Forecolor = Color.Navy
            .OpacityPercentage_Forecolor = 70
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With

    End Sub

#End Region

#Region " Backup | Restore "

    ''' <summary>
    ''' Backs up the base layer first, then the center style, then the surround style, skipping any
    ''' that is Nothing.
    ''' </summary>
    Public Overrides Sub Backup()
        MyBase.Backup()
        If Me.DrawStyleCenter IsNot Nothing Then Call Me.DrawStyleCenter.Backup_DrawStyle()
        If Me.DrawStyleSurround IsNot Nothing Then Call Me.DrawStyleSurround.Backup_DrawStyle()
    End Sub

    ''' <summary>
    ''' DirectCast needs RuntimeLinks to be a RuntimeLinks_SphericGlaze. The base gets only the
    ''' layer node list. Each style gets a RuntimeLinks_DrawStyle built from its own node list.
    ''' </summary>
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim RestoreLink_SphericGlaze As RuntimeLinks_SphericGlaze = DirectCast(RuntimeLinks, RuntimeLinks_SphericGlaze)
        With RestoreLink_SphericGlaze
            Call MyBase.Restore(MessagingSystem, New RuntimeLinks_LayerGauge(.MultiGauge, .TreeNodesAssociated_LayerGauge))
            If Me.DrawStyleSurround IsNot Nothing Then Call Me.DrawStyleSurround.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleSurround))
            If Me.DrawStyleCenter IsNot Nothing Then Call Me.DrawStyleCenter.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleCenter))
        End With
    End Sub

#End Region

#Region " Variabili "

    ''' <summary>
    ''' Start and Span go to DrawEllipse3D unchanged; the defaults are 0 and 360.
    ''' </summary>
    Public SphericGlazeType As PublicEnumerations.SphericGlazeType
    Public Start As Integer
    Public Span As Integer
    Public DrawStyleSurround As AppBasics.DrawStyle
    Public DrawStyleCenter As AppBasics.DrawStyle
    ''' <summary>
    ''' Width and Height are percentages of the target rectangle. ShiftX and ShiftY are percentages
    ''' too, and positive ShiftY moves the glaze up.
    ''' </summary>
    Public Width As Integer
    Public Height As Integer
    Public ShiftX As Integer
    Public ShiftY As Integer
    Public KeepH_Equal_W As Boolean
    ''' <summary>
    ''' Percentage of half the larger side of the rectangle. For example, 30 on a 200x100 rectangle
    ''' gives 30*200\200 = 30.
    ''' </summary>
    Public ArcSize As Integer

    ' Gradiente
    Public GradientOffsetX As Integer
    ''' <summary>
    ''' All four gradient values scale by the rectangle height only, never the width.
    ''' </summary>
    Public GradientOffsetY As Integer
    Public Width_Gradient As Integer
    Public Height_Gradient As Integer

    ' Forma sfumatura
    Public GradientFocus As Single
    Public BlendShape As PublicEnumerations.BlendShape

    Public KeepH_Equal_W_Gradient As Boolean

    <NonSerialized()> Public SphericGlazePropertiesForm As SphericGlazePropertiesForm

#End Region

#Region " Methods Layer Graphics "

    ''' <summary>
    ''' Does nothing when the multi-gauge has no needle gauge or the layer is hidden. The reference
    ''' rectangle is converted to the needle gauge's drawing rectangle before scaling.
    ''' </summary>
    Public Overrides Sub DisegnaLayer_Needle(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle)
        If MultiGauge.NeedleGauge2D Is Nothing Then Exit Sub
        If Me.Visible Then
            Dim Rettangolo As Rectangle = MultiGauge.NeedleGauge2D.RettangoloDisegnoDaRettangoloRiferimento(RettangoloRiferimento)
            Try
                Dim Centro As Point = New Point(Rettangolo.X + Rettangolo.Width \ 2, Rettangolo.Y + Rettangolo.Height \ 2)
                ' On a 200x100 rectangle at 100%, Width = 200 and Height = 100, passed as radii
                ' 100 and 50. Math.Max keeps each at least 1 when the percentage is 0.
                Dim Width As Integer = Math.Max(1, (Me.Width * Rettangolo.Width) \ 100)
                Dim Height As Integer = Math.Max(1, (Me.Height * Rettangolo.Height) \ 100)
                ' ShiftX uses \100 here and is halved again at the center. For example, 10 on
                ' width 200 gives 20, and the center moves 10 px right. ShiftY is negated because
                ' screen Y grows downward.
                Dim ShiftX As Integer = (Me.ShiftX * Rettangolo.Width) \ 100
                Dim ShiftY As Integer = -(Me.ShiftY * Rettangolo.Height) \ 100
                Dim ArcSize As Integer = (Me.ArcSize * Math.Max(Rettangolo.Width, Rettangolo.Height)) \ 200
                ' Gradient
                Dim GradientOffsetX As Integer = (Me.GradientOffsetX * Rettangolo.Height) \ 200
                Dim GradientOffsetY As Integer = (Me.GradientOffsetY * Rettangolo.Height) \ 200
                Dim Width_Gradient As Integer = (Me.Width_Gradient * Rettangolo.Height) \ 100
                Dim Height_Gradient As Integer = (Me.Height_Gradient * Rettangolo.Height) \ 100
                Dim GradientFocus As Single = Me.GradientFocus / 100.0F
                ' Parametri Automatici ReadOnly
                Dim DisegnaAnelloIntero As Boolean = (SphericGlazeType = PublicEnumerations.SphericGlazeType.Centrale)
                ' Each color joins the style's alpha with its Forecolor. The surround color is
                ' passed before the center color.
                DrawEllipse3D(Graphics,
                                New Point(Centro.X + ShiftX \ 2, Centro.Y + ShiftY \ 2),
                                Width \ 2, Height \ 2, Color.FromArgb(Me.DrawStyleSurround.AlphaLevel_Forecolor(), Me.DrawStyleSurround.Forecolor),
                                Color.FromArgb(Me.DrawStyleCenter.AlphaLevel_Forecolor(), Me.DrawStyleCenter.Forecolor), DisegnaAnelloIntero, Me.Start, Me.Span,
                                GradientOffsetX, GradientOffsetY, ArcSize, Width_Gradient, Height_Gradient, Me.BlendShape,
                                GradientFocus)
            Catch ex As Exception
            Finally
                ' Runs even when drawing throws, so the caller's ByRef reference rectangle is
                ' always rebuilt from the drawing rectangle.
                RettangoloRiferimento = MultiGauge.NeedleGauge2D.RettangoloRiferimentoDaRettangoloDisegno(Rettangolo)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Draws straight into the reference rectangle with no conversion. Any exception is caught and
    ''' discarded, so nothing is drawn.
    ''' </summary>
    Public Overrides Sub DisegnaLayer_Linear(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle, ByVal PosizioneX As Double, ByVal ParentLinearGauge As LinearGauge2D)
        Try
            If Visible Then
                Dim Centro As Point = New Point(RettangoloRiferimento.X + RettangoloRiferimento.Width \ 2, RettangoloRiferimento.Y + RettangoloRiferimento.Height \ 2)
                Dim Width As Integer = Math.Max(1, (Me.Width * RettangoloRiferimento.Width) \ 100)
                Dim Height As Integer = Math.Max(1, (Me.Height * RettangoloRiferimento.Height) \ 100)
                ' ShiftX uses \200 here and is halved again at the center. For example, 10 on
                ' width 200 gives 10, so the center moves 5 px, half the needle-path offset.
                Dim ShiftX As Integer = (Me.ShiftX * RettangoloRiferimento.Width) \ 200
                Dim ShiftY As Integer = -(Me.ShiftY * RettangoloRiferimento.Height) \ 200
                Dim ArcSize As Integer = (Me.ArcSize * Math.Max(RettangoloRiferimento.Width, RettangoloRiferimento.Height)) \ 200
                ' Gradient
                Dim GradientOffsetX As Integer = (Me.GradientOffsetX * RettangoloRiferimento.Height) \ 200
                Dim GradientOffsetY As Integer = (Me.GradientOffsetY * RettangoloRiferimento.Height) \ 200
                Dim Width_Gradient As Integer = (Me.Width_Gradient * RettangoloRiferimento.Height) \ 100
                Dim Height_Gradient As Integer = (Me.Height_Gradient * RettangoloRiferimento.Height) \ 100
                Dim GradientFocus As Single = Me.GradientFocus / 100.0F
                ' Parametri Automatici ReadOnly
                Dim DisegnaAnelloIntero As Boolean = (SphericGlazeType = PublicEnumerations.SphericGlazeType.Centrale)
                DrawEllipse3D(Graphics,
                                New Point(Centro.X + ShiftX \ 2, Centro.Y + ShiftY \ 2),
                                Width \ 2, Height \ 2, Color.FromArgb(Me.DrawStyleSurround.AlphaLevel_Forecolor(), Me.DrawStyleSurround.Forecolor),
                                Color.FromArgb(Me.DrawStyleCenter.AlphaLevel_Forecolor(), Me.DrawStyleCenter.Forecolor), DisegnaAnelloIntero, Me.Start, Me.Span,
                                GradientOffsetX, GradientOffsetY, ArcSize, Width_Gradient, Height_Gradient, Me.BlendShape,
                                GradientFocus)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The icon that identifies this layer type.
    ''' </summary>
    Public Overrides Function Icon_Layer() As Icone
        Return Icone.gSpherical
    End Function

#End Region

#Region " Methods | GeneraNuovoNome | EditLayer "

    ''' <summary>
    ''' Builds a name from the base text "Glaze" and the layer names in use in MultiGauge.
    ''' </summary>
    Public Overrides Function NewLayerName() As String
        Return GeneraNuovoNome("Glaze", MultiGauge.NamesOfLayerInUse(), True)
    End Function

    ''' <summary>
    ''' Reuses a live properties form by activating it. Otherwise it creates one bound to this layer
    ''' and the callback, owned by OwnerForm. DoEvents then lets it paint.
    ''' </summary>
    Public Overrides Sub EditLayer(ByVal OwnerForm As Form, ByRef SphericGlaze_RemoteNotificationStatusChanged As HandlerRealTimeInteraction)
        If Me.SphericGlazePropertiesForm IsNot Nothing AndAlso Not Me.SphericGlazePropertiesForm.IsDisposed Then
            With Me.SphericGlazePropertiesForm
                .Activate()
            End With
        Else
            Me.SphericGlazePropertiesForm = New SphericGlazePropertiesForm()
            With Me.SphericGlazePropertiesForm
                .SphericGlaze = Me
                .SphericGlaze_RemoteNotificationStatusChanged = SphericGlaze_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        End If
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Brings the form forward only when it exists, is not disposed and is not minimized. A
    ''' minimized form stays minimized.
    ''' </summary>
    Public Overrides Sub ActivateForm()
        If SphericGlazePropertiesForm IsNot Nothing AndAlso Not SphericGlazePropertiesForm.IsDisposed _
            AndAlso SphericGlazePropertiesForm.WindowState <> FormWindowState.Minimized Then SphericGlazePropertiesForm.Activate()
    End Sub

#End Region

#Region " RestoreLinksType "

    ''' <summary>
    ''' Must match the links type that Restore casts to.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType() As Type
        Get
            Return GetType(RuntimeLinks_SphericGlaze)
        End Get
    End Property

#End Region

End Class
''' <summary>
''' Base layer links plus one tree-node list for the surround style and one for the center style.
''' </summary>
Public Class RuntimeLinks_SphericGlaze : Inherits RuntimeLinks_LayerGauge

    Sub New(ByVal MultiGauge As MultiGauge,
            ByVal TreeNodesAssociated_LayerGauge As List(Of System.Windows.Forms.TreeNode),
            ByVal TreeNodesAssociated_DrawStyleSurround As List(Of System.Windows.Forms.TreeNode),
            ByVal TreeNodesAssociated_DrawStyleCenter As List(Of System.Windows.Forms.TreeNode))

        MyBase.New(MultiGauge, TreeNodesAssociated_LayerGauge)

        Me.TreeNodesAssociated_DrawStyleSurround = TreeNodesAssociated_DrawStyleSurround
        Me.TreeNodesAssociated_DrawStyleCenter = TreeNodesAssociated_DrawStyleCenter

    End Sub

    Public TreeNodesAssociated_DrawStyleSurround As List(Of System.Windows.Forms.TreeNode)
    Public TreeNodesAssociated_DrawStyleCenter As List(Of System.Windows.Forms.TreeNode)

End Class
