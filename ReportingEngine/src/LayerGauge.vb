' Base for the layers that make up a multi-layer gauge: each layer keeps a name, a visibility flag
' and a layer type, draws itself through the abstract drawing methods, and appears as nodes in
' tree views through the shared TreeProcedures helpers. The owning MultiGauge and the tree-node
' list are not serialized, so after deserialization Restore must receive them in a
' RuntimeLinks_LayerGauge. CreateRuntimeLinksForChilds_LayerGauge builds the links object for a
' concrete layer by switching on GaugeLayerType and converting Me to the subclass that value
' names, so GaugeLayerType has to agree with the runtime class of the layer.
Imports AppBasics

<Serializable()> Public MustInherit Class LayerGauge
    Implements IoggettoInteractive, AppBasics.IObjectWithAssociatedTreeNodes

    ''' <summary>
    ''' Not serialized, so it reads False again after deserialization.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean
    ''' <summary>
    ''' Starts True and is serialized, so whatever value callers set survives save and load.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean = True
    ''' <summary>
    ''' Nodes currently showing this layer; not serialized, so Restore reassigns the list from the
    ''' runtime links.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode)

    Public Property StatusChanged() As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Public Property ItsFirstTimeEdit() As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property

    Public Property TreeNodesAssociated() As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the caption from Name_Layer, adding " (hidden)" when Visible is False, and lets
    ''' TreeProcedures refresh every associated node with it. For example, a hidden layer named
    ''' Needle shows "Needle (hidden)". The caption rule must stay the same as in SetOnTreeNode.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        Dim Dummy As String
        If Visible Then
            Dummy = Name_Layer
        Else
            Dummy = Name_Layer & " (hidden)"
        End If
        TreeProcedures.RefreshAllTreeNodes(Me, Dummy, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    ''' <summary>
    ''' Looks up, through TreeProcedures, the node in this layer's list that belongs to the given
    ''' tree view.
    ''' </summary>
    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function

    ''' <summary>
    ''' Binds the target node to this layer with the subclass icon. It then sets the node text with
    ''' the same visible/hidden caption that RefreshAllTreeNodes uses, so this text is what the node
    ''' finally shows.
    ''' </summary>
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Me.Icon_Layer, TreeView)
        If Visible Then
            TreeNodeTarget.Text = Name_Layer
        Else
            TreeNodeTarget.Text = Name_Layer & " (hidden)"
        End If
    End Sub

    ''' <summary>
    ''' Owning gauge; not serialized, so it is set by the constructor and set again by Restore.
    ''' </summary>
    <NonSerialized()> Public MultiGauge As MultiGauge

    Public Name_Layer As String
    Public Visible As Boolean = True
    ''' <summary>
    ''' Selects the subclass branch in CreateRuntimeLinksForChilds_LayerGauge.
    ''' </summary>
    Public GaugeLayerType As PublicEnumerations.GaugeLayerType


    Public Sub New(ByVal MultiGauge As MultiGauge)
        Me.MultiGauge = MultiGauge
    End Sub

    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode
        End With
    End Sub

    ''' <summary>
    ''' Called once per layer by NeedleGauge2D.DrawChart, which visits the layers from last to
    ''' first.
    ''' </summary>
    Public MustOverride Sub DisegnaLayer_Needle(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle)
    ''' <summary>
    ''' Linear counterpart, which also receives the horizontal position and the parent
    ''' LinearGauge2D.
    ''' </summary>
    Public MustOverride Sub DisegnaLayer_Linear(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle, ByVal PosizioneX As Double, ByVal ParentLinearGauge As LinearGauge2D)
    Public MustOverride Function Icon_Layer() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
    Public MustOverride Function NewLayerName() As String
    Public MustOverride Sub ActivateForm()
    ''' <summary>
    ''' The delegate is passed ByRef, so an implementation may replace the caller's handler.
    ''' </summary>
    Public MustOverride Sub EditLayer(ByVal OwnerForm As System.Windows.Forms.Form, ByRef LayerGauge_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)

#Region " Backup - Restore "

    ''' <summary>
    ''' Empty here; it is Overridable so subclasses can add their own backup steps.
    ''' </summary>
    Public Overridable Sub Backup() Implements IoggettoWithBackupRestore.Backup
    End Sub

    ''' <summary>
    ''' Converts the argument to RuntimeLinks_LayerGauge, so a different links type fails here. It
    ''' then reattaches the two non-serialized references.
    ''' </summary>
    Public Overridable Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        Dim Dummy As RuntimeLinks_LayerGauge = RuntimeLinks
        With Dummy
            Me.MultiGauge = .MultiGauge
            TreeNodesAssociated = .TreeNodesAssociated_LayerGauge
        End With
    End Sub

    ''' <summary>
    ''' Builds the runtime links a concrete layer needs for its Restore. CaptureCurrentValues copies
    ''' the live tree-node lists of the layer and of each of its draw styles, with the gauge taken
    ''' from Me.MultiGauge. NoLinksInRestored passes Nothing for every list and uses the MultiGauge
    ''' argument, which shadows the field inside this function. An unknown layer type shows a
    ''' message box and returns Nothing; an unknown mode throws.
    ''' </summary>
    Public Function CreateRuntimeLinksForChilds_LayerGauge(ByVal ChildRuntimeLinksCreationMode As PublicEnumerations.ChildRuntimeLinksCreationMode, ByVal MultiGauge As MultiGauge) As Object
        Dim LinkedQuadrant As Quadrant
        Dim SphericGlaze As SphericGlaze
        Dim TextLayer As TextLayer
        Dim ScalaGraduata As ScalaGraduata
        Select Case ChildRuntimeLinksCreationMode
            Case PublicEnumerations.ChildRuntimeLinksCreationMode.CaptureCurrentValues
                Select Case GaugeLayerType
                    Case PublicEnumerations.GaugeLayerType.Quadrant
                        LinkedQuadrant = Me
                        With LinkedQuadrant
                            Return New RuntimeLinks_Quadrant(Me.MultiGauge, .TreeNodesAssociated, .DrawStyleQuadrant.TreeNodesAssociated_DrawStyle)
                        End With
                    Case PublicEnumerations.GaugeLayerType.SphericGlaze
                        SphericGlaze = Me
                        With SphericGlaze
                            Return New RuntimeLinks_SphericGlaze(Me.MultiGauge, .TreeNodesAssociated, .DrawStyleSurround.TreeNodesAssociated_DrawStyle, .DrawStyleCenter.TreeNodesAssociated_DrawStyle)
                        End With
                    Case PublicEnumerations.GaugeLayerType.TextLayer
                        TextLayer = Me
                        With TextLayer
                            Return New RuntimeLinks_TextLayer(Me.MultiGauge, .TreeNodesAssociated, .DrawStyleText.TreeNodesAssociated_DrawStyle)
                        End With
                    Case PublicEnumerations.GaugeLayerType.ScalaGraduata
                        ScalaGraduata = Me
                        With ScalaGraduata
                            ' Arguments follow the constructor's order: layer nodes, hand,
                            ' automatic text, then the numbers and lines of the primary ruler,
                            ' then the same two for the secondary ruler.
                            Return New RuntimeLinks_ScalaGraduata( _
                                Me.MultiGauge, _
                                .TreeNodesAssociated, _
                                .DrawStyleHand.TreeNodesAssociated_DrawStyle, _
                                .AutomaticTextLayer.DrawStyleText.TreeNodesAssociated_DrawStyle, _
                                .ScaleRuler_Primary.DrawStyleNumbers.TreeNodesAssociated_DrawStyle, _
                                .ScaleRuler_Primary.DrawStyleLines.TreeNodesAssociated_DrawStyle, _
                                .ScaleRuler_Secondary.DrawStyleNumbers.TreeNodesAssociated_DrawStyle, _
                                .ScaleRuler_Secondary.DrawStyleLines.TreeNodesAssociated_DrawStyle)
                        End With
                    Case Else
                        MsgBox("Unexpected event")
                        Return Nothing
                End Select
            Case PublicEnumerations.ChildRuntimeLinksCreationMode.NoLinksInRestored
                Select Case GaugeLayerType
                    Case PublicEnumerations.GaugeLayerType.Quadrant
                        Return New RuntimeLinks_Quadrant( _
                            MultiGauge, _
                            Nothing, _
                            Nothing)
                    Case PublicEnumerations.GaugeLayerType.SphericGlaze
                        Return New RuntimeLinks_SphericGlaze( _
                            MultiGauge, _
                            Nothing, _
                            Nothing, _
                            Nothing)
                    Case PublicEnumerations.GaugeLayerType.TextLayer
                        Return New RuntimeLinks_TextLayer( _
                            MultiGauge, _
                            Nothing, _
                            Nothing)
                    Case PublicEnumerations.GaugeLayerType.ScalaGraduata
                        Return New RuntimeLinks_ScalaGraduata( _
                            MultiGauge, _
                            Nothing, _
                            Nothing, _
                            Nothing, _
                            Nothing, _
                            Nothing, _
                            Nothing, _
                            Nothing)
                    Case Else
                        MsgBox("Unexpected event")
                        Return Nothing
                End Select
            Case Else
                Throw New Exception("unexpected event")
        End Select
    End Function


    ''' <summary>
    ''' Type of links object that Restore expects; it is Overridable so subclasses can name their
    ''' own links type.
    ''' </summary>
    Public Overridable ReadOnly Property RestoreLinksType() As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_LayerGauge)
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Carries the non-serialized references that a LayerGauge needs back after deserialization;
''' Restore reads both fields.
''' </summary>
Public Class RuntimeLinks_LayerGauge
    Public MultiGauge As MultiGauge
    Public TreeNodesAssociated_LayerGauge As System.Collections.Generic.List(Of TreeNode)
    Public Sub New(ByVal MultiGauge As MultiGauge, ByVal TreeNodesAssociated_LayerGauge As System.Collections.Generic.List(Of TreeNode))
        Me.MultiGauge = MultiGauge
        Me.TreeNodesAssociated_LayerGauge = TreeNodesAssociated_LayerGauge
    End Sub
End Class
