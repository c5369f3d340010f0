' Defines a report field that holds an ordered set of other report fields and passes most of its
' work on to them. Backup and Restore run on into that set. Comparer setup attaches a measure
' comparer for each measure member. The tree view builds one child node per member, in order. The
' stack holds no values of its own, so roll-up, drill-down and conditional-format checks return
' False. Editing opens a single ValueStackDefinerForm, or brings the existing one to the front.
Imports AppBasics
Imports AppBasics.Procedures_Application
Imports AppBasics.Procedures_ArrayList
Imports AppBasics.PublicEnumerations

<Serializable()> _
Public Class FieldStack
    Inherits ReportField

    ''' <summary>
    ''' Members in display order. Backup and Restore accept Nothing here, but the counting, comparer
    ''' and tree methods use it without a check, so it must be set before they run.
    ''' </summary>
    Public OggettiFieldReport As SequentialSubsetOfDictionaryX(Of String, ReportField)

    ''' <summary>
    ''' Not serialized, so after loading it is Nothing and EditReportField builds a new form.
    ''' </summary>
    <NonSerialized()> _
    Public ValueStackDefinerForm As ValueStackDefinerForm

    <NonSerialized()> _
    Public FieldStackPropertiesForm As FieldStackPropertiesForm

    Public Sub New(ByVal ReportGridVisual As ReportGridVisual)
        MyBase.New(ReportGridVisual)

        With Me
            .TipoReportField = PublicEnumerations.TipoReportField.ReportGridFieldStack
        End With

    End Sub

    Public Overloads Overrides Sub Backup()

        MyBase.Backup()
        If Me.OggettiFieldReport IsNot Nothing Then Me.OggettiFieldReport.Backup_SequentialSubsetOfDictionaryX()

    End Sub

    Public Overloads Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)

        ' The Object argument is converted to RuntimeLinks_FieldStack, the type RestoreLinksType
        ' reports. Any other links type fails the conversion at run time.
        Dim RuntimeLinks_FieldStack As RuntimeLinks_FieldStack = RuntimeLinks
        With RuntimeLinks_FieldStack
            MyBase.Restore(MessagingSystem, New RuntimeLinks_FieldStack(.ReportGridVisual, .TreeNodesAssociated_ReportField))
        End With

        ' Runs after the base restore and reaches the engine through Me.ReportGridVisual. The set
        ' is re-linked to the engine's full OggettiFieldReport collection.
        If Me.OggettiFieldReport IsNot Nothing Then Me.OggettiFieldReport.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, Me.ReportGridVisual.ReportGridEngine.OggettiFieldReport)

    End Sub

    Public Overrides Sub AggancioComparatore()

        ' Only members of kind ReportGridXYMeasure get a measure comparer. The equality comparers
        ' below wrap Comparer_Base and Comparer_Attivo as they stand, because this override never
        ' assigns them.
        For Each FieldReport As ReportField In OggettiFieldReport.OrderedSequence
            If FieldReport.TipoReportField = PublicEnumerations.TipoReportField.ReportGridXYMeasure Then
                AggancioComparatoreMeasure(CType(FieldReport, ReportFieldMeasure))
            End If
        Next

        'MyIEqualityComparer_Base
        MyIEqualityComparer_Base = New IEqualityComparer_ReportField(Me, Comparer_Base)

        'MyIEqualityComparer_Attivo
        MyIEqualityComparer_Attivo = New IEqualityComparer_ReportField(Me, Comparer_Attivo)

    End Sub

    ''' <summary>
    ''' A stack has no conditional formats of its own, and roll-up and drill-down change nothing.
    ''' </summary>
    Public Overrides Function HaSegnalatoriSuValoriOppureSuTotali() As Boolean
        Return False
    End Function

    Public Overrides Function RollUpAllValuesIfApplicable(ByVal CheckIfRollUpPossible As Boolean) As Boolean
        Return False
    End Function

    Public Overrides Function DrillDownAllValuesIfApplicable(ByVal CheckIfDrillDownPossible As Boolean) As Boolean
        Return False
    End Function


    Public Overrides Function NumberOfEntities() As Int32
        ' Counts the stacked members, so three measures give 3.
        Return Me.OggettiFieldReport.Count
    End Function

    Public Overrides Function NumberOfTotalEntities() As Int32

        Dim Sum As Int32
        ' The For Each converts every member to ReportFieldMeasure, so every member is expected to
        ' be a measure. Two measures with 3 and 4 totals give 7.
        For Each FieldMeasure As ReportFieldMeasure In OggettiFieldReport.OrderedSequence
            With FieldMeasure
                Sum += .TotalForMeasures.ListaKey_Oggetti.Count
            End With
        Next

        Return Sum

    End Function

    Public Overrides Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As TreeNode, ByVal TreeView As TreeView)

        With TreeNode

            ' Each member's node is built and filled by its own field first; then all of them are
            ' attached to TreeNode in one call.
            Dim FieldStacks As New List(Of TreeNode)
            For Each ReportField As ReportField In OggettiFieldReport.OrderedSequence
                With ReportField
                    Dim TreeNode_ReportField As New TreeNode(.UserName)
                    .SetOnTreeNode(TreeNode_ReportField, TreeView)
                    .CreaRappresentazioneMembriSuTreeNode(TreeNode_ReportField, TreeView)
                    FieldStacks.Add(TreeNode_ReportField)
                End With
            Next

            CaricaListaNodiSuNodo(FieldStacks, TreeNode, False, False)

        End With

    End Sub

    Public Overrides Sub EditReportField(ByVal OwnerForm As Form, ByVal ProjectSettings As ProjectSettings, ByVal ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)

        ' A missing or disposed form is replaced. A live form is only re-bound to this stack and
        ' activated, so it keeps the notification delegate set when it was created.
        If Me.ValueStackDefinerForm Is Nothing OrElse Me.ValueStackDefinerForm.IsDisposed = True Then

            Me.ValueStackDefinerForm = New ValueStackDefinerForm()
            With Me.ValueStackDefinerForm
                .FieldStack = Me
                .FieldStack_RemoteNotificationStatusChanged = ReportField_RemoteNotificationStatusChanged

                .Owner = OwnerForm
                .Show()
            End With

        Else
            With Me.ValueStackDefinerForm
                .FieldStack = Me
                .Activate()
            End With
        End If

        ' Pumps pending messages so the shown or activated form can paint before this returns.
        Application.DoEvents()

    End Sub

    Public Overrides ReadOnly Property RestoreLinksType() As Type
        Get
            Return GetType(RuntimeLinks_FieldStack)
        End Get
    End Property

End Class


''' <summary>
''' Adds nothing to the base links. It is the type that FieldStack.Restore converts its argument to.
''' </summary>
Public Class RuntimeLinks_FieldStack
    Inherits RuntimeLinks_ReportField

    Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_ReportField As List(Of TreeNode))

        MyBase.New(ReportGridVisual, TreeNodesAssociated_ReportField)

    End Sub

End Class
