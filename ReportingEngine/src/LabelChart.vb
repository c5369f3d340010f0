' LabelChart is a chart label bound to one of two sources, chosen by TipoLabelChart. Riga labels
' use a BlockIdentifier, while Colonna and SezioneVerticale labels use
' ReportFieldMeasureOFunctionForGrid. Links to live objects are marked NonSerialized. Backup saves
' the field's KeyName in RuntimeRetrievalInfo_LabelChart and backs up the block. Restore, given a
' RuntimeLinks_LabelChart, reattaches the parent and tree nodes, finds the field again by key in
' the grid engine, and replaces the block with the matching instance from the grid. Methods that
' read the field or block therefore need Restore to have run after deserialization.
' Comparer_LabelChart sorts field-based labels before block-based ones.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports AppBasics.TreeProcedures
Imports System.Windows.Forms

<Serializable()> Public Class RuntimeRetrievalInfo_LabelChart
    Public KeyReportFieldMeasureOFunctionForGrid As String
End Class

<Serializable()> Public Class LabelChart
    Implements AppBasics.IoggettoWithBackupRestore, AppBasics.IObjectWithAssociatedTreeNodes

    ''' <summary>
    ''' The tree nodes are not serialized; Restore sets them again from RuntimeLinks_LabelChart.
    ''' </summary>
    <NonSerialized()> Dim _TreeNodesAssociated As List(Of TreeNode)
    Public Property TreeNodesAssociated() As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal Value As List(Of TreeNode))
            _TreeNodesAssociated = Value
        End Set
    End Property

    <NonSerialized()> Public MultichartLinkedToGridParent As MultichartLinkedToGrid

    Public ShowLabelChart As Boolean = True

    ''' <summary>
    ''' The field is not serialized; Restore looks it up again using the key that Backup stored.
    ''' </summary>
    <NonSerialized()> Public ReportFieldMeasureOFunctionForGrid As ReportingEngine.ReportField


    Public BlockIdentifier As ReportingEngine.BlockIdentifier
    Public TipoLabelChart As AppBasics.PublicEnumerations.TipoLabelChart
    Public DimensioneLabelChart As AppBasics.PublicEnumerations.DimensioneLabelChart

    <NonSerialized()> Public LabelChart_EditForm As ReportingEngine.LabelChart_EditForm
    <NonSerialized()> Public StatusChanged As Boolean
    Public RuntimeRetrievalInfo_LabelChart As RuntimeRetrievalInfo_LabelChart


    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        Dim TestoDaVisualizzare As String
        ' The custom string is read from BlockIdentifier's settings whatever TipoLabelChart is.
        ' When it is set and differs from the default, the text becomes "custom [default]"; for
        ' example "Margin" with default "Row 3" gives "Margin [Row 3]". Otherwise only the default
        ' name is shown.
        If Not (BlockIdentifier Is Nothing OrElse BlockIdentifier.SettingsForLabelChart.CustomStringInChart Is Nothing OrElse BlockIdentifier.SettingsForLabelChart.CustomStringInChart = DefaultName()) Then
            TestoDaVisualizzare = BlockIdentifier.SettingsForLabelChart.CustomStringInChart & " [" & DefaultName() & "]"
        Else
            TestoDaVisualizzare = DefaultName()
        End If

        TreeProcedures.RefreshAllTreeNodes(Me, TestoDaVisualizzare, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function

    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_LabelChart, TreeView)

        With TreeNodeTarget
            ' The node shows the custom string alone, without the bracketed default that
            ' RefreshAllTreeNodes adds.
            If GetSettingsForLabelChart.CustomStringInChart Is Nothing Then
                .Text = DefaultName()
            Else
                .Text = GetSettingsForLabelChart.CustomStringInChart
            End If

            ' The check state mirrors ShowLabelChart and is assigned only when it differs, so a
            ' node that already matches is not touched.
            If (.Checked <> ShowLabelChart) Then .Checked = ShowLabelChart
        End With

    End Sub

    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_LabelChart As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode

        ' No member nodes are created under a label chart node.
        With TreeNode_LabelChart
        End With
    End Sub

    Function Icon_LabelChart() As AppBasics.PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        ' Row labels, column labels and vertical section labels each get their own icon; any other
        ' type falls back to EditPaste_Custom.
        Select Case TipoLabelChart
            Case AppBasics.PublicEnumerations.TipoLabelChart.Riga
                Return AppBasics.PublicEnumerations.Icone.Custom21_19_Grid_CellBlock_Settings
            Case AppBasics.PublicEnumerations.TipoLabelChart.Colonna
                Return AppBasics.PublicEnumerations.Icone.Column_Header_16X16
            Case AppBasics.PublicEnumerations.TipoLabelChart.SezioneVerticale
                Return AppBasics.PublicEnumerations.Icone.RowHeader_16X16
            Case Else
                Return AppBasics.PublicEnumerations.Icone.EditPaste_Custom
        End Select
    End Function

    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup

        ' A fresh record is created on every backup, so a key saved earlier is dropped if the
        ' field is now Nothing.
        RuntimeRetrievalInfo_LabelChart = New RuntimeRetrievalInfo_LabelChart
        With RuntimeRetrievalInfo_LabelChart
            If (ReportFieldMeasureOFunctionForGrid IsNot Nothing) Then .KeyReportFieldMeasureOFunctionForGrid = ReportFieldMeasureOFunctionForGrid.KeyName
            ' The block keeps its own backup state; nothing about it is copied into
            ' RuntimeRetrievalInfo_LabelChart.
            If (BlockIdentifier IsNot Nothing) Then BlockIdentifier.Backup()
        End With

    End Sub

    Public Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore

        With CType(RuntimeLinks, RuntimeLinks_LabelChart)
            MultichartLinkedToGridParent = .MultichartLinkedToGrid
            TreeNodesAssociated = .TreeNodesAssociated_LabelChart
        End With

        ' Restore linked objects
        If (RuntimeRetrievalInfo_LabelChart IsNot Nothing) Then
            With RuntimeRetrievalInfo_LabelChart

                ' The lookup happens only when a key was saved and the parent has a grid. A lookup
                ' that yields Nothing is logged as an error, and Restore goes on to the block.
                If (.KeyReportFieldMeasureOFunctionForGrid IsNot Nothing AndAlso MultichartLinkedToGridParent.ReportGridVisual IsNot Nothing) Then
                    ReportFieldMeasureOFunctionForGrid = MultichartLinkedToGridParent.ReportGridVisual.ReportGridEngine.OggettiFieldReport(.KeyReportFieldMeasureOFunctionForGrid)
                    If (ReportFieldMeasureOFunctionForGrid Is Nothing) Then
                        MessagingSystem.StoreMultilineErrorText("Restore_LabelChart: error restoring ReportFieldMeasureOFunctionForGrid")
                    End If
                End If

            End With

            ' The block is restored against the parent's grid and then swapped for the equal key
            ' held in that grid's sorted block list, so the label and the grid share one instance.
            ' If no equal key is found, the restored copy is kept. SezioneVerticale labels are
            ' never swapped.
            If (BlockIdentifier IsNot Nothing) Then
                Dim RuntimeLinks_BlockIdentifier As New RuntimeLinks_BlockIdentifier(MultichartLinkedToGridParent.ReportGridVisual)
                BlockIdentifier.Restore(MessagingSystem, RuntimeLinks_BlockIdentifier)

                Select Case DimensioneLabelChart
                    Case AppBasics.PublicEnumerations.DimensioneLabelChart.Riga
                        If MultichartLinkedToGridParent.ReportGridVisual.BlockIdentifiersRiga.ContainsKey(BlockIdentifier) Then
                            Dim BloccoTrovato As Integer = MultichartLinkedToGridParent.ReportGridVisual.BlockIdentifiersRiga.IndexOfKey(BlockIdentifier)
                            BlockIdentifier = MultichartLinkedToGridParent.ReportGridVisual.BlockIdentifiersRiga.Keys(BloccoTrovato)
                        Else
                            Exit Sub
                        End If
                    Case AppBasics.PublicEnumerations.DimensioneLabelChart.Colonna
                        If MultichartLinkedToGridParent.ReportGridVisual.BlockIdentifiersColonna.ContainsKey(BlockIdentifier) Then
                            Dim BloccoTrovato As Integer = MultichartLinkedToGridParent.ReportGridVisual.BlockIdentifiersColonna.IndexOfKey(BlockIdentifier)
                            BlockIdentifier = MultichartLinkedToGridParent.ReportGridVisual.BlockIdentifiersColonna.Keys(BloccoTrovato)
                        Else
                            Exit Sub
                        End If
                    Case AppBasics.PublicEnumerations.DimensioneLabelChart.SezioneVerticale
                End Select
            End If
        End If

    End Sub
    ''' <summary>
    ''' Riga labels return the block's settings, Colonna and SezioneVerticale labels return the
    ''' field's settings, and other cases return a red placeholder. The placeholder is a new object
    ''' on every call, so any change made to it is lost.
    ''' </summary>
    Function GetSettingsForLabelChart() As SettingsForLabelChart
        Select Case TipoLabelChart
            Case AppBasics.PublicEnumerations.TipoLabelChart.Riga
                If BlockIdentifier Is Nothing Then
                    Dim oSettingsForLabelChart As SettingsForLabelChart = New SettingsForLabelChart
                    With oSettingsForLabelChart
                        .DrawStyle.BackColor = Color.Red
                        .CustomStringInChart = "Unexpected Event: Null BlockIdentifier"
                    End With
                    Return oSettingsForLabelChart
                Else
                    Return BlockIdentifier.SettingsForLabelChart
                End If
            Case AppBasics.PublicEnumerations.TipoLabelChart.Colonna
                Return ReportFieldMeasureOFunctionForGrid.SettingsForLabelChart
            Case AppBasics.PublicEnumerations.TipoLabelChart.SezioneVerticale
                Return ReportFieldMeasureOFunctionForGrid.SettingsForLabelChart
            Case Else
                Dim oSettingsForLabelChart As SettingsForLabelChart = New SettingsForLabelChart
                With oSettingsForLabelChart
                    .DrawStyle.BackColor = Color.Red
                    .CustomStringInChart = "Unexpected Event: unexpected TipoLabelChart"
                End With
                Return oSettingsForLabelChart
        End Select

    End Function
    Public Function DefaultName() As String
        Select Case TipoLabelChart
            Case AppBasics.PublicEnumerations.TipoLabelChart.Riga
                ' Riga labels are named by the block key built with Integer.MaxValue as the
                ' argument, and field labels by the field's UserName. Any other type gives an
                ' empty string.
                Return BlockIdentifier.KeyName(Integer.MaxValue)
            Case AppBasics.PublicEnumerations.TipoLabelChart.Colonna
                Return ReportFieldMeasureOFunctionForGrid.UserName
            Case AppBasics.PublicEnumerations.TipoLabelChart.SezioneVerticale
                Return ReportFieldMeasureOFunctionForGrid.UserName
            Case Else
                Return String.Empty
        End Select

    End Function

    ''' <summary>
    ''' Callers use this type to know which links object to build and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_LabelChart)
        End Get
    End Property

End Class

''' <summary>
''' This class is not serializable; it only carries live objects into Restore.
''' </summary>
Public Class RuntimeLinks_LabelChart
    Public MultichartLinkedToGrid As MultichartLinkedToGrid
    Public TreeNodesAssociated_LabelChart As List(Of TreeNode)
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_LabelChart As List(Of TreeNode))
        Me.MultichartLinkedToGrid = MultichartLinkedToGrid
        Me.TreeNodesAssociated_LabelChart = TreeNodesAssociated_LabelChart
    End Sub

End Class

<Serializable()> Public Class Comparer_LabelChart
    Implements IComparer(Of LabelChart)

    ''' <summary>
    ''' Field-based labels (Colonna or SezioneVerticale) sort before Riga labels. For example, x of
    ''' type Colonna and y of type Riga gives -1, so x comes first. Two Riga labels are ordered by
    ''' CBlockIdentifier.Compare.
    ''' </summary>
    Function Compare(ByVal x As LabelChart, ByVal y As LabelChart) As Integer Implements System.Collections.Generic.IComparer(Of LabelChart).Compare
        If x.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.Riga AndAlso y.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.Riga Then
            Return ReportingEngine_Globals.CBlockIdentifier.Compare(x.BlockIdentifier, y.BlockIdentifier)
        ElseIf (x.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.Colonna OrElse x.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.SezioneVerticale) AndAlso _
            (y.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.Colonna OrElse y.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.SezioneVerticale) Then
            ' Colonna and SezioneVerticale labels form one group ordered by KeyName, ignoring
            ' case. A SezioneVerticale keyed "a" therefore sorts before a Colonna keyed "B".
            Return StringComparer.InvariantCultureIgnoreCase.Compare(x.ReportFieldMeasureOFunctionForGrid.KeyName, y.ReportFieldMeasureOFunctionForGrid.KeyName)
        ElseIf (x.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.Colonna OrElse x.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.SezioneVerticale) AndAlso _
            (y.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.Riga) Then
            Return -1
        ElseIf (x.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.Riga) AndAlso _
            (y.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.Colonna OrElse y.TipoLabelChart = AppBasics.PublicEnumerations.TipoLabelChart.SezioneVerticale) Then
            Return 1
        End If
        ' Any pair that matches none of the branches, such as one involving another type, compares
        ' as equal.
        Return 0
    End Function
End Class

#Region " Settings For LabelChart "
#Region " Class Settings For LabelChart "
<Serializable()> Public Class SettingsForLabelChart
    Public DrawStyle As DrawStyle
    Public CustomStringInChart As String

    ''' <summary>
    ''' A new settings object starts with a transparent background, and its brushes and pens are
    ''' built straight away.
    ''' </summary>
    Sub New()
        DrawStyle = New DrawStyle
        With DrawStyle
            .BackColor = System.Drawing.Color.Transparent
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub
#Region " Backup/Restore "
    Sub Backup_SettingsForLabelChart()
        If DrawStyle IsNot Nothing Then
            DrawStyle.Backup_DrawStyle()
        End If
    End Sub

    Sub Restore_SettingsForLabelChart(ByVal MessagingSystem As AppBasics.MessagingSystem)
        If DrawStyle IsNot Nothing Then
            ' The draw style is restored with links that carry Nothing.
            DrawStyle.Restore_DrawStyle(MessagingSystem, (New RuntimeLinks_DrawStyle(Nothing)))
        End If
    End Sub
#End Region

End Class
#End Region
#End Region


''' <summary>
''' This plain holder is not serializable and pairs a LabelChart with an integer position and two
''' Double values.
''' </summary>
Public Class LabelReplicata
    Public LabelChartDistinta As LabelChart
    Public PosizioneAssolutaInGridPerBloccoCorrente As Integer
    Public TotaleDiGruppo As Double
    Public MaxDiGruppo As Double
End Class
