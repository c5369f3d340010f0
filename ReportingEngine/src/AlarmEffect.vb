' Holds the settings of one alarm effect and exposes them to tree views and to the backup/restore
' cycle. The settings are message text, an optional draw style, a text treatment, an optional
' image with its layout, and flags naming cell properties to leave unchanged. The tree members
' pass this object, its user name or its icon to TreeProcedures, while
' CreaRappresentazioneMembriSuTreeNode builds three child nodes: style, text treatment and image.
' Fields marked NonSerialized are lost on serialization, so Restore must run afterwards. It takes
' the grid and the tree-node list from a RuntimeLinks_AlarmEffect, the type RestoreLinksType
' reports, and replaces an unset image layout with the default.
Imports AppBasics
Imports System.Windows.Forms
Imports System.Drawing
<Serializable()> _
Public Class AlarmEffect
    Implements IoggettoWithBackupRestore, IObjectWithAlarmEffectKeyName, IObjectWithAssociatedTreeNodes
    ''' <summary>
    ''' Not serialized; Restore sets it again from the RuntimeLinks_AlarmEffect it is given.
    ''' </summary>
    <NonSerialized()> Public ReportGridVisual As ReportGridVisual 'When not nothing, it is the reportgrid to be restored

    Public AlertImageLayout As PublicEnumerations.AlertImageLayout = PublicEnumerations.AlertImageLayout.SingleCenteredAndScaled
    Public UserName_AlarmEffect As String
    ''' <summary>
    ''' Shown in the tree only when AddImage is also True; otherwise the image node reads "Image:
    ''' Nothing".
    ''' </summary>
    Public ImageProperties As ImageProperties

    'New staff
    Public EffectText As String = "Msg Text"
    Public UseThisStyle As Boolean
    ''' <summary>
    ''' May be Nothing; the tree then shows "Style: Nothing" with the Help icon instead of the
    ''' style's own subtree.
    ''' </summary>
    Public DrawStyleWithAlternate As DrawStyleWithAlternate
    Public UseFormatExceptions As Boolean ' With current implementation this switch, if false, prevents Drawstyle to be used 

    Public LeaveFontUnchanged As Boolean
    Public LeaveForecolorUnchanged As Boolean
    Public LeaveBackcolorUnchanged As Boolean

    Public LeaveAlignUnchanged As Boolean
    Public LeaveVAlignUnchanged As Boolean

    Public LeaveBorderStyleUnchanged As Boolean

    ''' <summary>
    ''' The tree node caption is set only for Unchanged and UserText; for any other value the text
    ''' node keeps an empty caption.
    ''' </summary>
    Public TextTreatment As PublicEnumerations.TextTreatment = PublicEnumerations.TextTreatment.Unchanged
    Public AddImage As Boolean = True

    <NonSerialized()> Public AlarmEffectEditorForm As EffectEditorForm
    <NonSerialized()> Public StatusChanged As Boolean

    ''' <summary>
    ''' RappresentaMembri is passed on unchanged, with this object's user name as the node label.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, Me.UserName_AlarmEffect, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    ''' <summary>
    ''' Searches TreeNodesAssociated for the node that belongs to this TreeView; after
    ''' deserialization that list is Nothing until Restore sets it.
    ''' </summary>
    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function
    ''' <summary>
    ''' Uses the same AlarmEffect icon that Icon_AlarmEffect returns.
    ''' </summary>
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, PublicEnumerations.Icone.AlarmEffect, TreeView)
    End Sub
    Public Function Icon_AlarmEffect() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.AlarmEffect
    End Function
    ''' <summary>
    ''' Serialized, unlike the tree-node list below, so the key name survives a save and load.
    ''' </summary>
    Private _AlarmEffectKeyName As String
    Public Property AlarmEffectKeyName() As String Implements IObjectWithAlarmEffectKeyName.AlarmEffectKeyName
        Get
            Return _AlarmEffectKeyName
        End Get
        Set(ByVal Value As String)
            _AlarmEffectKeyName = Value
        End Set
    End Property
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)
    Public Property TreeNodesAssociated() As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return Me._TreeNodesAssociated
        End Get
        Set(ByVal Value As List(Of TreeNode))
            Me._TreeNodesAssociated = Value
        End Set
    End Property
    ''' <summary>
    ''' Clears the node's children first, so repeated calls replace the subtree instead of appending
    ''' to it. It then adds the style, text-treatment and image children in that order with a single
    ''' AddRange. The style and image objects fill their own subtrees.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreenodeAlarmEffect As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreenodeAlarmEffect
            .Nodes.Clear()
            Dim TreeNodeDrawStyle As New TreeNode
            With TreeNodeDrawStyle
                If DrawStyleWithAlternate IsNot Nothing Then
                    .Text = "Style: " & DrawStyleWithAlternate.UserName_DrawStyleWithAlternate
                    DrawStyleWithAlternate.SetOnTreeNode(TreeNodeDrawStyle, TreeView)
                    DrawStyleWithAlternate.CreaRappresentazioneMembriSuTreeNode(TreeNodeDrawStyle, TreeView)
                Else
                    .Text = "Style: Nothing"
                    Procedures_Application.ImpostaIconaNodo(TreeNodeDrawStyle, PublicEnumerations.Icone.Help)
                End If
            End With
            Dim TreeNodeTextTreatment As New TreeNode
            With TreeNodeTextTreatment
                Select Case TextTreatment
                    Case AppBasics.PublicEnumerations.TextTreatment.Unchanged
                        .Text = "Text: Unchanged"
                    Case AppBasics.PublicEnumerations.TextTreatment.UserText
                        .Text = "Text: User text"
                End Select
                Procedures_Application.ImpostaIconaNodo(TreeNodeTextTreatment, PublicEnumerations.Icone.SetVariable)
            End With
            Dim TreeNodeImage As New TreeNode
            With TreeNodeImage
                ' AndAlso short-circuits, so ImageProperties is not touched when AddImage is
                ' False; a set ImageProperties with AddImage False still shows as "Image:
                ' Nothing".
                If AddImage AndAlso ImageProperties IsNot Nothing Then
                    .Text = "Image: " & ImageProperties.Name_ImageFileAssociatedWithImageProperties
                    ImageProperties.SetOnTreeNode_ImageProperties(TreeNodeImage, TreeView)
                    ImageProperties.CreaRappresentazioneMembriSuTreeNode_ImageProperties(TreeNodeImage, TreeView)
                Else
                    .Text = "Image: Nothing"
                    Procedures_Application.ImpostaIconaNodo(TreeNodeImage, PublicEnumerations.Icone.Help)
                End If
            End With
            .Nodes.AddRange({TreeNodeDrawStyle, TreeNodeTextTreatment, TreeNodeImage})
        End With
    End Sub
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup

    End Sub

    ''' <summary>
    ''' Must run after deserialization, before the object is used with the grid or the tree.
    ''' RuntimeLinks must be a RuntimeLinks_AlarmEffect; any other type makes CType throw.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With CType(RuntimeLinks, RuntimeLinks_AlarmEffect)
            Me.ReportGridVisual = .ReportGridVisual
            Me.TreeNodesAssociated = .TreeNodesAssociated_AlarmEffect
        End With
        ' An unset layout (None is NonImpostato, not the editor's AlertImageLayout_None) is
        ' normalized to SingleCenteredAndScaled, the same value a new instance starts with.
        If AlertImageLayout = PublicEnumerations.AlertImageLayout.None Then
            AlertImageLayout = PublicEnumerations.AlertImageLayout.SingleCenteredAndScaled
        End If
    End Sub
    ''' <summary>
    ''' Tells callers which object type to build and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_AlarmEffect)
        End Get
    End Property
End Class
''' <summary>
''' Carries the two non-serialized references that AlarmEffect.Restore copies back: the owning grid
''' and its tree-node list.
''' </summary>
Public Class RuntimeLinks_AlarmEffect
    Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_AlarmEffect As List(Of TreeNode))
        Me.ReportGridVisual = ReportGridVisual
        Me.TreeNodesAssociated_AlarmEffect = TreeNodesAssociated_AlarmEffect
    End Sub
    Public ReportGridVisual As ReportGridVisual
    Public TreeNodesAssociated_AlarmEffect As List(Of TreeNode)
End Class
