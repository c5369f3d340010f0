' Pairs a main and an alternate drawing style under one name, with flags for when the alternate
' applies, and makes the pair editable, shown on trees and saveable. Backup and Restore pass
' through to both inner styles, and Restore also reattaches the non-serialized grid and tree node
' links from a RuntimeLinks_DrawStyleWithAlternate. Setting StatusChanged to True rebuilds both
' styles' format flags, brushes and pens, so edits reach drawing. EditStyle keeps at most one open
' editor form per object.
Option Infer Off
Option Explicit On

<Serializable> _
Public Class DrawStyleWithAlternate
    Implements AppBasics.IoggettoInteractive, AppBasics.IObjectWithAssociatedTreeNodes

#Region "Declarations"
    ''' <summary>
    ''' Not serialized, so a deserialized style starts unchanged.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean
    Private _ItsFirstTimeEdit As Boolean = True
    ''' <summary>
    ''' Tree nodes and the grid link are not serialized; Restore supplies them again.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)

    Public DrawStyleWithAlternateKeyName As String
    Public UserName_DrawStyleWithAlternate As String
    <NonSerialized()> Public ReportGridVisual As ReportGridVisual
    Public DrawStyleMain As AppBasics.DrawStyle
    Public DrawStyleAlternate As AppBasics.DrawStyle

    Public Descrizione As String
    Public AlternateEnabled As Boolean
    Public ExceptForecolor As Boolean = True
    Public ExceptBackcolor As Boolean = True
    Public UserDefined As Boolean
    Public CellRoleForAutomaticStyle As AppBasics.PublicEnumerations.CellRole
    Public StyleCategory As AppBasics.PublicEnumerations.StyleCategory

#End Region
#Region "Proprietà"
    ''' <summary>
    ''' Setting True rebuilds both inner styles' drawing resources at once; setting False only
    ''' clears the flag. It needs both DrawStyleMain and DrawStyleAlternate set.
    ''' </summary>
    Public Property StatusChanged() As Boolean Implements AppBasics.IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal Value As Boolean)
            _StatusChanged = Value
            If _StatusChanged Then
                RecomputeFormatFlags_CreateBrushesAndPens()
            End If
        End Set
    End Property

    Public Property ItsFirstTimeEdit() As Boolean Implements AppBasics.IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property

    Public Property TreeNodesAssociated() As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return Me._TreeNodesAssociated
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property


#End Region
#Region "Tree"
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements AppBasics.IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        AppBasics.TreeProcedures.RefreshAllTreeNodes(Me, UserName_DrawStyleWithAlternate, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements AppBasics.IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        AppBasics.TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.RemoveTreeNode
        AppBasics.TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return AppBasics.TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.SetOnTreeNode
        AppBasics.TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_DrawStyleWithAlternate, TreeView)
    End Sub
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_DrawStyleWithAlternate As TreeNode, ByVal TreeView As TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        Dim NodeToBePopulated As TreeNode = TreeNode_DrawStyleWithAlternate
        NodeToBePopulated = Nothing
    End Sub

    Public Function Icon_DrawStyleWithAlternate() As AppBasics.PublicEnumerations.Icone Implements AppBasics.IObjectWithAssociatedTreeNodes.Icon
        Return AppBasics.PublicEnumerations.Icone.DrawStyleWithAlternate
    End Function


#End Region

#Region "Create summary string"

    ''' <summary>
    ''' Each inner style backs itself up only when present, so a pair with one style missing still
    ''' backs up.
    ''' </summary>
    Public Sub Backup() Implements AppBasics.IoggettoWithBackupRestore.Backup
        If Not DrawStyleMain Is Nothing Then
            DrawStyleMain.Backup_DrawStyle()
        End If
        If Not DrawStyleAlternate Is Nothing Then
            DrawStyleAlternate.Backup_DrawStyle()
        End If
    End Sub
    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_DrawStyleWithAlternate, as RestoreLinksType reports, or
    ''' DirectCast throws InvalidCastException. Each inner style gets its own node list: main takes
    ''' TreeNodesAssociated_DrawStyle_StyleMain and alternate takes
    ''' TreeNodesAssociated_DrawStyle_Alternate.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object) Implements AppBasics.IoggettoWithBackupRestore.Restore
        With DirectCast(RuntimeLinks, RuntimeLinks_DrawStyleWithAlternate)
            Me.ReportGridVisual = .ReportGridVisual
            TreeNodesAssociated = .TreeNodesAssociated_DrawStyleWithAlternate

            If Not DrawStyleMain Is Nothing Then
                DrawStyleMain.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyle_StyleMain))
            End If
            If Not DrawStyleAlternate Is Nothing Then
                DrawStyleAlternate.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyle_Alternate))
            End If
        End With
    End Sub


    ''' <summary>
    ''' Unlike Backup and Restore, neither style is checked for Nothing, so both must exist before
    ''' this runs or before StatusChanged is set True.
    ''' </summary>
    Public Sub RecomputeFormatFlags_CreateBrushesAndPens()

        DrawStyleMain.RecomputeFormatFlags_CreateBrushesAndPens()
        DrawStyleAlternate.RecomputeFormatFlags_CreateBrushesAndPens()

    End Sub
    ''' <summary>
    ''' Builds the object's name, then for each inner style a line break, its name and its summary
    ''' with no separator between name and summary; names "Rows", "Even", "Odd" give "Rows", CRLF,
    ''' "Even" plus its summary, CRLF, "Odd" plus its summary. Both styles must be set.
    ''' </summary>
    Public Function CreateSummaryString() As String
        Dim SB As New System.text.StringBuilder(UserName_DrawStyleWithAlternate)
        SB.Append(vbCrLf & DrawStyleMain.UserName_DrawStyle)

        SB.Append(DrawStyleMain.CreateSummaryString)
        SB.Append(vbCrLf & DrawStyleAlternate.UserName_DrawStyle)

        SB.Append(DrawStyleAlternate.CreateSummaryString)

        Return SB.ToString
    End Function
#End Region


#Region "Visual Editor"
    ''' <summary>
    ''' Not serialized, so after loading a new form is created on the first edit.
    ''' </summary>
    <NonSerialized()> Public DrawStyleWithAlternateEditorForm As DrawStyleWithAlternateEditorForm
    ''' <summary>
    ''' Opens a modeless editor owned by OwnerForm, or brings the existing one forward if it is
    ''' still open; a disposed form counts as closed and is replaced. The delegate is given only to
    ''' a newly created form, so a call that merely activates it keeps the earlier delegate.
    ''' DoEvents lets the form show and paint before returning.
    ''' </summary>
    Public Sub EditStyle(ByVal OwnerForm As Form, ByVal DrawStyleWithAlternate_RemoteNotificationStatusChanged As AppBasics.Delegates_AppBasics.HandlerRealTimeInteraction)

        If DrawStyleWithAlternateEditorForm Is Nothing OrElse DrawStyleWithAlternateEditorForm.IsDisposed Then
            DrawStyleWithAlternateEditorForm = New DrawStyleWithAlternateEditorForm

            With DrawStyleWithAlternateEditorForm
                .DrawStyleWithAlternate = Me
                .DrawStyleWithAlternate_RemoteNotificationStatusChanged = DrawStyleWithAlternate_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            With DrawStyleWithAlternateEditorForm
                .Activate()
            End With
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

#End Region

#Region "IoggettoInteractive"

#Region "Restore Links"
    ''' <summary>
    ''' Names the links type that callers must build and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As System.Type Implements AppBasics.IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(ReportingEngine.RuntimeLinks_DrawStyleWithAlternate)
        End Get
    End Property

#End Region

#End Region
End Class
