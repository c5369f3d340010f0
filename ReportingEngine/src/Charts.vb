' Defines the base chart object that shows in the application's tree views, keeps a bounding box
' with margins, and draws itself in a fixed order: bounding-box frame, then fill, then the
' subclass's DrawChart. Serialized state is the plain fields, while tree nodes and gauge
' references are marked NonSerialized and come back through Restore from a RuntimeLinks object of
' the type named by RestoreLinksType. Each subclass builds a base-typed links object from its own
' links and passes it to MyBase.Restore. GaugeChart adds a MultiGauge reference and a drawing
' entry point without a data set. Quadrant is a gauge layer that draws a filled pie or a thick arc
' sized as percentages of the rectangle it receives.
Imports System.Drawing.Drawing2D
Imports AppBasics.PublicEnumerations
Imports AppBasics

<Serializable()> _
Partial Public Class Chart
    Implements AppBasics.IoggettoInteractive, AppBasics.IObjectWithAssociatedTreeNodes

#Region "Proprieta, Costruzione e Distruzione"

    ''' <summary>
    ''' NonSerialized, so after deserialization the flag starts as False whatever it was when saved.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean
    Public Property StatusChanged As Boolean Implements AppBasics.IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property
    ''' <summary>
    ''' Starts True for new objects and, being serialized, keeps its saved value across save and
    ''' load.
    ''' </summary>
    Public Property ItsFirstTimeEdit As Boolean = True Implements AppBasics.IoggettoInteractive.ItsFirstTimeEdit

#Region " IObjectWithAssociatedTreeNodes Implementation "

    ''' <summary>
    ''' Not serialized: after deserialization this is Nothing until Restore assigns the list carried
    ''' by RuntimeLinks_Chart.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)
    Public Property TreeNodesAssociated() As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal Value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = Value
        End Set
    End Property

    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements AppBasics.IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        ' Tree refresh is delegated to the shared tree procedures, with UserName_Chart as the
        ' label text.
        AppBasics.TreeProcedures.RefreshAllTreeNodes(Me, Me.UserName_Chart, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements AppBasics.IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        AppBasics.TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.RemoveTreeNode
        AppBasics.TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return AppBasics.TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function

    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.SetOnTreeNode
        ' Icon_Chart supplies the icon the node is given when the chart is placed on it.
        AppBasics.TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Me.Icon_Chart, TreeView)
    End Sub

    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_Chart As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        Dim TN As System.Windows.Forms.TreeNode = TreeNode_Chart
        TN = Nothing
    End Sub

    Public Function Icon_Chart() As AppBasics.PublicEnumerations.Icone Implements AppBasics.IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.Chart
    End Function

#End Region

    Public UserName_Chart As String

    ''' <summary>
    ''' Area in which TracciaChart and TracciaGauge draw the frame and fill, and which they hand by
    ''' reference to DrawChart.
    ''' </summary>
    Public BoundingBox As Rectangle
    Public ShowBoundingBox As Boolean
    Public FillBoundingBox As Boolean = False
    Public DrawStyleBoundingBox As AppBasics.DrawStyle
    ''' <summary>
    ''' Four margins, in pixels, between the reference rectangle and the drawing rectangle; see the
    ''' two conversion functions below.
    ''' </summary>
    Public BoundingBoxTopMargin As Int32
    Public BoundingBoxBottomMargin As Int32
    Public BoundingBoxLeftMargin As Int32
    Public BoundingBoxRightMargin As Int32

    Public Sub New()
        AssignDefaults()
    End Sub

#End Region

    ''' <summary>
    ''' Only the bounding-box draw style has state to back up here; a Nothing style is skipped.
    ''' </summary>
    Public Overridable Sub Backup() Implements AppBasics.IoggettoWithBackupRestore.Backup

        If Not (DrawStyleBoundingBox Is Nothing) Then DrawStyleBoundingBox.Backup_DrawStyle()


    End Sub

    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_Chart (or a subclass), since it is assigned to that type
    ''' with no check; RestoreLinksType names the type the caller should build.
    ''' </summary>
    Public Overridable Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object) Implements AppBasics.IoggettoWithBackupRestore.Restore
        Dim RT As RuntimeLinks_Chart = RuntimeLinks
        With RT
            Me.TreeNodesAssociated = .TreeNodesAssociated_Chart

            ' The draw style's own tree nodes travel in the same links object and are passed on in
            ' a RuntimeLinks_DrawStyle.
            If Not (Me.DrawStyleBoundingBox Is Nothing) Then Me.DrawStyleBoundingBox.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleBoundingBox))
        End With
    End Sub

    Public Overridable Sub OpenChartSpecificProperties(ByVal OwnerForm As Form, ByVal ChartChanged_RemoteNotificationStatusChanged As EventHandler)

    End Sub


#Region " Chart Drawing "

    ''' <summary>
    ''' Shrinks the reference rectangle by the four margins; for example, with (0,0,200,100) and
    ''' margins left 10, right 20, top 5, bottom 15 it returns (10,5,170,80). Width or height can go
    ''' negative when the margins add up to more than the size.
    ''' </summary>
    Public Function RettangoloDisegnoDaRettangoloRiferimento(ByVal RettangoloRiferimento As System.Drawing.Rectangle) As System.Drawing.Rectangle
        Dim RettangoloDisegno As System.Drawing.Rectangle
        RettangoloDisegno = New Rectangle(RettangoloRiferimento.X + Me.BoundingBoxLeftMargin, _
            RettangoloRiferimento.Y + Me.BoundingBoxTopMargin, _
            RettangoloRiferimento.Width - Me.BoundingBoxLeftMargin - Me.BoundingBoxRightMargin, _
            RettangoloRiferimento.Height - Me.BoundingBoxTopMargin - Me.BoundingBoxBottomMargin)
        Return RettangoloDisegno
    End Function

    ''' <summary>
    ''' Exact inverse of RettangoloDisegnoDaRettangoloRiferimento with the same margins:
    ''' (10,5,170,80) with the margins above gives back (0,0,200,100).
    ''' </summary>
    Public Function RettangoloRiferimentoDaRettangoloDisegno(ByVal RettangoloDisegno As System.Drawing.Rectangle) As System.Drawing.Rectangle
        Dim RettangoloRiferimento As System.Drawing.Rectangle
        RettangoloRiferimento = New Rectangle(RettangoloDisegno.X - Me.BoundingBoxLeftMargin, _
            RettangoloDisegno.Y - Me.BoundingBoxTopMargin, _
            RettangoloDisegno.Width + Me.BoundingBoxLeftMargin + Me.BoundingBoxRightMargin, _
            RettangoloDisegno.Height + Me.BoundingBoxTopMargin + Me.BoundingBoxBottomMargin)
        Return RettangoloRiferimento
    End Function

    ''' <summary>
    ''' Empty in the base class, so a plain Chart draws only its frame and fill. The rectangle is
    ''' ByRef, so an override can change the caller's rectangle.
    ''' </summary>
    Public Overridable Sub DrawChart(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As System.Drawing.Rectangle)

    End Sub

    ''' <summary>
    ''' Checks the data set, then draws the frame, fill and chart body in that order; any failure to
    ''' draw is left to the callers and callees.
    ''' </summary>
    Public Overridable Sub TracciaChart(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal g As Graphics, ByVal InsiemeDiCelleInChartSezionato As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell), ByVal Posizione As System.Drawing.Point, ByVal CreaSolidiComponenti As Boolean)

        ' A missing set is reported through the messaging system and nothing is drawn.
        If InsiemeDiCelleInChartSezionato Is Nothing Then
            MessagingSystem.StoreMultilineErrorText("The set of values for " & Me.UserName_Chart & " was Null")
            Exit Sub
        End If

        ' An empty set draws only a notice at the top-left corner of BoundingBox, with no frame,
        ' fill or chart body.
        If InsiemeDiCelleInChartSezionato.Count = 0 Then
            If Posizione.X < 0 Then
                Posizione.X = 0
            End If
            If Posizione.Y < 0 Then
                Posizione.Y = 0
            End If
            Using F As New Font(FontFamily.GenericSansSerif, 18, FontStyle.Bold, GraphicsUnit.Pixel)
                g.DrawString("Chart data set is empty", F, Brushes.Green, BoundingBox.X, BoundingBox.Y)
            End Using
            Exit Sub
        End If

        If Me.ShowBoundingBox Then
            Procedures_Controls3DEffects.DrawRect3DUp(g, Me.BoundingBox, 1)
        End If
        If Me.FillBoundingBox Then
            ' DrawStyleBoundingBox must be set when FillBoundingBox is True, because its brush is
            ' read without a check. The fill is painted after the 3D frame.
            g.FillRectangle(Me.DrawStyleBoundingBox.Brush_BackColor, Me.BoundingBox)
        End If

        ' BoundingBox is a field passed ByRef, so any change DrawChart makes to the rectangle is
        ' written back into BoundingBox.
        Me.DrawChart(g, Me.BoundingBox)

    End Sub

#End Region

    Public Overridable ReadOnly Property RestoreLinksType() As System.Type Implements AppBasics.IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_Chart)
        End Get
    End Property

End Class

''' <summary>
''' Carries the references that are not serialized with a Chart, so Restore can reconnect a
''' deserialized chart to its tree nodes.
''' </summary>
Public Class RuntimeLinks_Chart

    Public TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode)
    Public TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode)

    Sub New(ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode))
        Me.TreeNodesAssociated_Chart = TreeNodesAssociated_Chart
        Me.TreeNodesAssociated_DrawStyleBoundingBox = TreeNodesAssociated_DrawStyleBoundingBox
    End Sub

End Class

<Serializable()> _
Public Class GaugeChart
    Inherits Chart

    ''' <summary>
    ''' Not serialized; after loading it is set again from RuntimeLinks_GaugeChart in Restore.
    ''' </summary>
    <NonSerialized()> Public MultiGauge As MultiGauge

    ''' <summary>
    ''' The parameterless base constructor runs first and already calls AssignDefaults through this
    ''' override, before MultiGauge is assigned; the call here runs it a second time with MultiGauge
    ''' set.
    ''' </summary>
    Public Sub New(ByVal MultiGauge As MultiGauge)
        Me.MultiGauge = MultiGauge
        AssignDefaults()
    End Sub

    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()
    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object)
        Dim RT As RuntimeLinks_GaugeChart = RuntimeLinks
        With RT
            ' The base part is rebuilt as a plain RuntimeLinks_Chart from the same tree-node
            ' lists, so Chart.Restore gets a type it can assign.
            MyBase.Restore(MessagingSystem, New RuntimeLinks_Chart(.TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
            Me.MultiGauge = .MultiGauge
        End With
    End Sub

#Region " Disegna Gauge "

    ''' <summary>
    ''' Same frame, fill and DrawChart sequence as TracciaChart, but with no data set, so there is
    ''' no null or empty check.
    ''' </summary>
    Public Sub TracciaGauge(ByVal Graphics As System.Drawing.Graphics)
        If Me.ShowBoundingBox Then
            Procedures_Controls3DEffects.DrawRect3DUp(Graphics, Me.BoundingBox, 1)
        End If
        If Me.FillBoundingBox Then
            Graphics.FillRectangle(Me.DrawStyleBoundingBox.Brush_BackColor, Me.BoundingBox)
        End If

        Me.DrawChart(Graphics, Me.BoundingBox)
    End Sub

#End Region

    ''' <summary>
    ''' Overrides the links type so callers build a RuntimeLinks_GaugeChart, which Restore needs to
    ''' read MultiGauge.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_GaugeChart)
        End Get
    End Property

End Class

''' <summary>
''' Adds the gauge reference to the chart links; the constructor takes it first, then the two
''' tree-node lists for the base.
''' </summary>
Public Class RuntimeLinks_GaugeChart
    Inherits RuntimeLinks_Chart

    Public MultiGauge As MultiGauge

    Sub New(ByVal MultiGauge As MultiGauge, ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode))
        MyBase.New(TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
        Me.MultiGauge = MultiGauge
    End Sub

End Class

#Region " GaugeLayers "

<Serializable()> _
Public Class Quadrant
    Inherits LayerGauge

    ''' <summary>
    ''' Start and Span are the angles, in degrees, passed to FillPie and DrawArc.
    ''' </summary>
    Public QuadrantType As AppBasics.PublicEnumerations.QuadrantType
    Public Start As Int32
    Public Span As Int32
    Public DrawStyleQuadrant As AppBasics.DrawStyle
    ''' <summary>
    ''' Width and Height are percentages of the rectangle being drawn in; ShiftX and ShiftY are
    ''' percentages of half its width and height; ArcSize is a percentage of half its longer side.
    ''' </summary>
    Public Width As Int32
    Public Height As Int32
    Public ShiftX As Int32
    Public ShiftY As Int32
    Public KeepH_Equal_W As Boolean
    Public ArcSize As Int32
    <NonSerialized()> Public QuadrantPropertiesForm As QuadrantPropertiesForm

    Public Sub New(ByVal MultiGauge As MultiGauge)
        MyBase.New(MultiGauge)

        ' The layer type is set before AssignDefault, which also runs NewLayerName and so reads
        ' MultiGauge already set by the base constructor.
        Me.GaugeLayerType = AppBasics.PublicEnumerations.GaugeLayerType.Quadrant

        AssignDefault()
    End Sub

    Public Sub AssignDefault()
        Me.Name_Layer = NewLayerName()
        Me.DrawStyleQuadrant = New AppBasics.DrawStyle
        With Me.DrawStyleQuadrant
            .Forecolor = Color.Navy
            .OpacityPercentage_Forecolor = 90
            ' The style's brushes and pens are built here, after its colour and opacity are set;
            ' the drawing code reads Brush_Forecolor and AlphaLevel_Forecolor from them.
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        Me.Visible = True
        Me.QuadrantType = PublicEnumerations.QuadrantType.ArcLine
        Me.Start = 0
        Me.Span = 360
        Me.Width = 100
        Me.Height = 100
        Me.KeepH_Equal_W = True
        Me.ArcSize = 30
    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()


        If Not (DrawStyleQuadrant Is Nothing) Then DrawStyleQuadrant.Backup_DrawStyle()

    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim RT As RuntimeLinks_Quadrant = CType(RuntimeLinks, RuntimeLinks_Quadrant)
        With RT

            ' The layer's base part gets its own links type built from the gauge and layer tree
            ' nodes; the draw-style nodes are used separately below.
            MyBase.Restore(MessagingSystem, New RuntimeLinks_LayerGauge(.MultiGauge, .TreeNodesAssociated_LayerGauge))


            If Not (Me.DrawStyleQuadrant Is Nothing) Then Me.DrawStyleQuadrant.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleQuadrant))

        End With
    End Sub


    ''' <summary>
    ''' Draws inside the needle gauge's drawing rectangle, found by removing NeedleGauge2D's margins
    ''' from the reference rectangle.
    ''' </summary>
    Public Overrides Sub DisegnaLayer_Needle(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As System.Drawing.Rectangle)

        Dim PosizioneCentro As Point
        Dim W As Int32, H As Int32, XShift As Int32, YShift As Int32, ArcSize As Int32
        Dim Rect As Rectangle
        Dim Pen As Pen

        ' With no needle gauge or when hidden the layer draws nothing, and the reference rectangle
        ' is left as received.
        If Me.MultiGauge.NeedleGauge2D Is Nothing Then
            Exit Sub
        End If
        If Me.Visible = False Then
            Exit Sub
        End If

        Dim R As Rectangle = Me.MultiGauge.NeedleGauge2D.RettangoloDisegnoDaRettangoloRiferimento(RettangoloRiferimento)
        Try
            PosizioneCentro = New Point(R.X + R.Width \ 2, R.Y + R.Height \ 2)
            ' Sizes scale with the drawing rectangle; for R 200x100 with Width=Height=100 and
            ' ArcSize=30, W=200, H=100 and ArcSize=30*200\200=30.
            W = Math.Max(1, Me.Width * R.Width \ 100)
            H = Math.Max(1, Me.Height * R.Height \ 100)
            XShift = Me.ShiftX * R.Width \ 200
            ' Integer division by 200 makes a shift of 100 move the centre by half the rectangle;
            ' here a positive ShiftY moves the shape upwards.
            YShift = Me.ShiftY * R.Height \ 200
            ArcSize = Me.ArcSize * Math.Max(R.Width, R.Height) \ 200

            Select Case Me.QuadrantType

                Case AppBasics.PublicEnumerations.QuadrantType.ArcFill
                    Rect = New Rectangle(PosizioneCentro.X + XShift - W \ 2, PosizioneCentro.Y - YShift - H \ 2, Math.Max(1, W), Math.Max(1, H))
                    Graphics.FillPie(Me.DrawStyleQuadrant.Brush_Forecolor, Rect, Me.Start, Me.Span)

                Case AppBasics.PublicEnumerations.QuadrantType.ArcLine
                    ' The rectangle is inset by half the line width on each side so the thick
                    ' line, centred on the ellipse, stays inside the W by H box: with the numbers
                    ' above, 170x70 offset by 15.
                    Rect = New Rectangle(PosizioneCentro.X + XShift - W \ 2 + ArcSize \ 2, PosizioneCentro.Y - YShift - H \ 2 + ArcSize \ 2, Math.Max(1, W - ArcSize), Math.Max(1, H - ArcSize))
                    ' The pen is built from the style's alpha and colour, with ArcSize as its
                    ' width in pixels, and disposed right after the arc is drawn.
                    Pen = New Pen(Color.FromArgb(Me.DrawStyleQuadrant.AlphaLevel_Forecolor, Me.DrawStyleQuadrant.Forecolor), ArcSize)
                    Graphics.DrawArc(Pen, Rect, Me.Start, Me.Span)
                    Pen.Dispose()

                Case Else

            End Select

        Catch ex As Exception
        Finally
            'La usiamo nella successiva chiamata ricorsiva del layer successivo
            RettangoloRiferimento = Me.MultiGauge.NeedleGauge2D.RettangoloRiferimentoDaRettangoloDisegno(R)
        End Try
    End Sub

    ''' <summary>
    ''' Draws directly in the given rectangle, with no margins removed and the rectangle left
    ''' unchanged; unlike the needle version, a positive ShiftY moves the shape downwards.
    ''' </summary>
    Public Overrides Sub DisegnaLayer_Linear(ByVal Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As System.Drawing.Rectangle, ByVal PosizioneX As Double, ByVal ParentLinearGauge As LinearGauge2D)
        Dim PosizioneCentro As Point
        Dim W As Int32, H As Int32, XShift As Int32, YShift As Int32, ArcSize As Int32
        Dim Rect As Rectangle
        Dim Pen As Pen

        Try
            ' Exceptions raised while drawing are caught and nothing more is done for this layer.
            If Me.Visible Then
                PosizioneCentro = New Point(RettangoloRiferimento.X + RettangoloRiferimento.Width \ 2, RettangoloRiferimento.Y + RettangoloRiferimento.Height \ 2)
                W = Math.Max(1, Me.Width * RettangoloRiferimento.Width \ 100)
                H = Math.Max(1, Me.Height * RettangoloRiferimento.Height \ 100)
                XShift = Me.ShiftX * RettangoloRiferimento.Width \ 200
                YShift = Me.ShiftY * RettangoloRiferimento.Height \ 200
                ArcSize = Me.ArcSize * Math.Max(RettangoloRiferimento.Width, RettangoloRiferimento.Height) \ 200
                Select Case Me.QuadrantType
                    Case AppBasics.PublicEnumerations.QuadrantType.ArcFill
                        Rect = New Rectangle(PosizioneCentro.X + XShift - W \ 2, PosizioneCentro.Y + YShift - H \ 2, Math.Max(1, W), Math.Max(1, H))
                        Graphics.FillPie(Me.DrawStyleQuadrant.Brush_Forecolor, Rect, Me.Start, Me.Span)

                    Case AppBasics.PublicEnumerations.QuadrantType.ArcLine
                        Rect = New Rectangle(PosizioneCentro.X + XShift - W \ 2 + ArcSize \ 2, PosizioneCentro.Y + YShift - H \ 2 + ArcSize \ 2, Math.Max(1, W - ArcSize), Math.Max(1, H - ArcSize))
                        Pen = New Pen(Color.FromArgb(Me.DrawStyleQuadrant.AlphaLevel_Forecolor, Me.DrawStyleQuadrant.Forecolor), ArcSize)
                        Graphics.DrawArc(Pen, Rect, Me.Start, Me.Span)
                        Pen.Dispose()

                    Case Else

                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Overrides Function Icon_Layer() As AppBasics.PublicEnumerations.Icone
        Return PublicEnumerations.Icone.Quadrant
    End Function
    Public Overrides Function NewLayerName() As String
        ' The name is generated from the "Quadrant" prefix and the gauge's names of layers already
        ' in use.
        Return Procedures_Application.GeneraNuovoNome("Quadrant", Me.MultiGauge.NamesOfLayerInUse, True)
    End Function

    ''' <summary>
    ''' Only one properties form per quadrant: a live form is brought forward, and a new one is
    ''' created only when none exists or the last one was disposed.
    ''' </summary>
    Public Overrides Sub EditLayer(ByVal OwnerForm As System.Windows.Forms.Form, ByRef Quadrant_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
        If Not (Me.QuadrantPropertiesForm Is Nothing) AndAlso Not (Me.QuadrantPropertiesForm.IsDisposed) Then
            With Me.QuadrantPropertiesForm
                .Activate()
            End With
        Else
            Me.QuadrantPropertiesForm = New QuadrantPropertiesForm
            With Me.QuadrantPropertiesForm
                .Quadrant = Me
                ' The form gets this quadrant and the notification delegate so edits can be
                ' reported back to the caller while the form is open.
                .Quadrant_RemoteNotificationStatusChanged = Quadrant_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        End If
        ' Lets pending window messages run so the form is painted and activated before control
        ' returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Brings an existing properties form to the front, but leaves a minimized form minimized.
    ''' </summary>
    Public Overrides Sub ActivateForm()
        If Not (Me.QuadrantPropertiesForm Is Nothing) Then
            If Not (Me.QuadrantPropertiesForm.IsDisposed) Then
                If Not (Me.QuadrantPropertiesForm.WindowState = FormWindowState.Minimized) Then
                    Me.QuadrantPropertiesForm.Activate()
                End If
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            ' Callers must build a RuntimeLinks_Quadrant for Restore, since it casts the links to
            ' that type.
            Return GetType(RuntimeLinks_Quadrant)
        End Get
    End Property

End Class

''' <summary>
''' Adds the draw-style tree nodes to the layer links, so Restore can hand them on to
''' DrawStyleQuadrant.
''' </summary>
Public Class RuntimeLinks_Quadrant
    Inherits RuntimeLinks_LayerGauge

    Public TreeNodesAssociated_DrawStyleQuadrant As List(Of System.Windows.Forms.TreeNode)

    Sub New(ByVal MultiGauge As MultiGauge, ByVal TreeNodesAssociated_LayerGauge As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleQuadrant As List(Of System.Windows.Forms.TreeNode))
        MyBase.New(MultiGauge, TreeNodesAssociated_LayerGauge)
        Me.TreeNodesAssociated_DrawStyleQuadrant = TreeNodesAssociated_DrawStyleQuadrant
    End Sub

End Class

#End Region
