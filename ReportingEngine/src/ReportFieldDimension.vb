' Defines a row or column dimension bound to one database field, found by its key name. It keeps
' the user's settings for sort order, case sensitivity, an optional custom ordering list, filters,
' null substitution, value groups and collapsed values. AggancioComparatore turns those settings
' into Comparer_Base, Comparer_Attivo and matching equality comparers. RollUpAllValuesIfApplicable
' keys its collapsed-value dictionary with the active equality comparer, so comparers must be
' hooked first. CreaFusione groups the value cells that a truncated block-identifier comparer
' treats as equal into shared FusionOfCells, and alternates shading between groups; ResetFusione
' clears the links.
Imports AppBasics
Imports AppBasics.Procedures_Application
Imports AppBasics.PublicEnumerations

<Serializable()> _
Public Class ReportFieldDimension
    Inherits ReportField
    Implements IObjectWithDBFieldKeyName

    Public SubdivideIntoBlocksByDistinctValues As Boolean
    Public RepeatReportgridHeader As Boolean = True
    Public FieldOrdinal As Integer
    Public DimensionIsExcludedFromStratificators As Boolean

    'ListOfCollapsedValues
    Public ListOfCollapsedValues As DictionaryX(Of Object, Boolean)

    'OnoraListaOrdinatrice
    Public OnoraListaOrdinatrice As Boolean

    'TipoDiOrdinamento
    Public TipoDiOrdinamento As TipoDiOrdinamento = PublicEnumerations.TipoDiOrdinamento.Ascending

    'ListaOrdinatrice
    Public ListaOrdinatrice As DictionaryX(Of Object, Int32)

    'ListaFiltrati
    Public ListaFiltrati As DictionaryX(Of String, Int32)

    'FiltraDBNull
    Public FiltraDBNull As Boolean
    'FiltraValuesInList
    Public FiltraValuesInList As Boolean
    ''' <summary>
    ''' Each flag turns on one filter. AtLeastOneFilterIsActive counts the regex filters only when
    ''' their pattern is non-blank, and the list filter only when ListaFiltrati has entries.
    ''' </summary>
    Public FiltraEmptyString As Boolean
    Public FiltraTrimEmptyString As Boolean
    Public FiltraRegexMatching As Boolean
    Public FiltraRegexNotMatching As Boolean

    ''' <summary>
    ''' These patterns are trimmed whenever their flag is set, so a set flag needs a non-Nothing
    ''' pattern.
    ''' </summary>
    Public RegexMatching As String
    Public RegexNotMatching As String
    Public GroupsOfValues As List(Of GroupOfValues)

    ''' <summary>
    ''' NullSubstitution is likewise trimmed whenever NullSubstitutionActive is True.
    ''' </summary>
    Public NullSubstitutionActive As Boolean
    Public NullSubstitution As String

    ''' <summary>
    ''' Not serialized; EditReportField rebuilds it when it is Nothing or disposed.
    ''' </summary>
    <NonSerialized()> _
    Public DimensionDefinerForm As DimensionDefinerForm

    Public Overloads Overrides Sub Backup()

        MyBase.Backup()
        If ListOfCollapsedValues IsNot Nothing Then ListOfCollapsedValues.Backup_DictionaryX()
        If ListaFiltrati IsNot Nothing Then ListaFiltrati.Backup_DictionaryX()

    End Sub

    Public Overloads Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)

        ' The argument must be a RuntimeLinks_ReportFieldDimension, while the base receives a
        ' plain RuntimeLinks_ReportField built from the same visual and tree nodes.
        Dim RuntimeLinks_ReportFieldDimension As RuntimeLinks_ReportFieldDimension = RuntimeLinks
        With RuntimeLinks_ReportFieldDimension
            MyBase.Restore(MessagingSystem, New RuntimeLinks_ReportField(.ReportGridVisual, .TreeNodesAssociated_ReportField))
        End With

        If ListOfCollapsedValues IsNot Nothing Then ListOfCollapsedValues.Restore_DictionaryX(MessagingSystem, Nothing, Nothing)
        If ListaFiltrati IsNot Nothing Then ListaFiltrati.Restore_DictionaryX(MessagingSystem, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' True when null substitution is on with non-blank text, or when any active group holds at
    ''' least one value. An active group with an empty ValuesInGroup does not count.
    ''' </summary>
    Public Function AtLeastOneSubstitutionIsActive() As Boolean

        If NullSubstitutionActive = True AndAlso NullSubstitution.Trim <> String.Empty Then Return True
        If GroupsOfValues IsNot Nothing Then
            For Each GroupOfValues As GroupOfValues In GroupsOfValues
                With GroupOfValues
                    If .Active = True AndAlso .ValuesInGroup.Count > 0 Then Return True
                End With
            Next
        End If

        Return False

    End Function

    Public Function AtLeastOneFilterIsActive() As Boolean

        With Me
            If FiltraDBNull = True _
            OrElse (FiltraValuesInList = True AndAlso .ListaFiltrati.Count > 0) _
            OrElse FiltraEmptyString = True _
            OrElse FiltraTrimEmptyString = True _
            OrElse (FiltraRegexMatching = True AndAlso RegexMatching.Trim <> String.Empty) _
            OrElse (FiltraRegexNotMatching = True AndAlso RegexNotMatching.Trim <> String.Empty) Then

                Return True
            Else
                Return False
            End If
        End With

    End Function

    Public Sub CreaRappresentazioneMembriSuTreeNode_Dimension(ByVal Treenode As TreeNode, ByVal Treeview As TreeView)

        With Treenode
            ' Clears existing children first, so calling this again does not pile up duplicate
            ' nodes.
            .Nodes.Clear()

            ' Nothing when DBFieldKeyName is unset or absent from the query result's fields. In
            ' that case a placeholder node with icon 40 is shown instead.
            Dim DBFieldQuery As DBField = DBFieldQueryFromName()
            If DBFieldQueryFromName() IsNot Nothing Then

                Dim AxisNode As New TreeNode(DBFieldQuery.NameInObjectFieldList_DBField)
                DBFieldQuery.SetOnTreeNode(AxisNode, Treeview)
                DBFieldQuery.CreaRappresentazioneMembriSuTreeNode(AxisNode, Treeview)
                .Nodes.Add(AxisNode)

            Else

                Dim AxisNode As New TreeNode("Field: Nothing")
                ImpostaIconaNodo(AxisNode, 40)
                .Nodes.Add(AxisNode)

            End If

        End With

    End Sub

    Public Function IsACollapsedValue(ByVal Value As Object) As Boolean

        ' Reads as (Value Is Nothing) = False. A Nothing value is looked up under NothingSymbol
        ' instead, and a missing list means nothing is collapsed.
        If Value Is Nothing = False Then
            If ListOfCollapsedValues Is Nothing OrElse ListOfCollapsedValues.ContainsKey(Value) = False Then Return False
        Else
            If ListOfCollapsedValues Is Nothing OrElse ListOfCollapsedValues.ContainsKey(NothingSymbol) = False Then Return False
        End If

        Return True

    End Function

    Public Sub New(ByVal ReportGridVisual As ReportGridVisual)
        MyBase.New(ReportGridVisual)

        With Me
            ' Marks the field as row-or-column; DisposizioneReportField later decides which axis
            ' CreaFusione sorts by.
            .TipoReportField = PublicEnumerations.TipoReportField.ReportGridRowOrColumn
        End With

    End Sub

    ''' <summary>
    ''' For example, case-insensitive and Descending with no ordering list gives cInsensZA for both
    ''' Comparer_Base and Comparer_Attivo. The custom comparer is used only when
    ''' OnoraListaOrdinatrice is on and ListaOrdinatrice has entries.
    ''' </summary>
    Public Overrides Sub AggancioComparatore()

        'StringComparerUtente AndAlso Comparer_Base
        If CaseInSensitive = True Then
            StringComparerUtente = StringComparer.InvariantCultureIgnoreCase
        Else
            StringComparerUtente = StringComparer.InvariantCulture
        End If

        ' A TipoDiOrdinamento other than Ascending or Descending leaves Comparer_Base as it was.
        Select Case TipoDiOrdinamento
            Case PublicEnumerations.TipoDiOrdinamento.Ascending
                If CaseInSensitive = True Then
                    Comparer_Base = ComparatoriOrdinamenti.cInsensAZ
                Else
                    Comparer_Base = ComparatoriOrdinamenti.cSensAZ
                End If
            Case PublicEnumerations.TipoDiOrdinamento.Descending
                If CaseInSensitive = True Then
                    Comparer_Base = ComparatoriOrdinamenti.cInsensZA
                Else
                    Comparer_Base = ComparatoriOrdinamenti.cSensZA
                End If
        End Select

        'Comparer_Attivo
        If OnoraListaOrdinatrice = True Then
            If ListaOrdinatrice IsNot Nothing AndAlso ListaOrdinatrice.Count > 0 Then
                ' The custom comparer gets a reference back to this field.
                Dim CustomComparer As New Comparer_ValoriDBField_Custom
                With CustomComparer
                    .ReportField = Me
                End With
                Comparer_Attivo = CustomComparer
            Else
                Comparer_Attivo = Comparer_Base
            End If
        Else
            Comparer_Attivo = Comparer_Base
        End If

        'MyIEqualityComparer_Base
        MyIEqualityComparer_Base = New IEqualityComparer_ReportField(Me, Comparer_Base)

        'MyIEqualityComparer_Attivo
        MyIEqualityComparer_Attivo = New IEqualityComparer_ReportField(Me, Comparer_Attivo)

    End Sub

    Public Overrides Function HaSegnalatoriSuValoriOppureSuTotali() As Boolean
        Return HaSegnalatoriSuValori()
    End Function

    Public Overrides Function RollUpAllValuesIfApplicable(ByVal CheckIfRollUpPossible As Boolean) As Boolean

        ' Created on first use with MyIEqualityComparer_Attivo, so collapsed values match by the
        ' same equality as the active ordering.
        If ListOfCollapsedValues Is Nothing Then ListOfCollapsedValues = New DictionaryX(Of Object, Boolean)(MyIEqualityComparer_Attivo)

        Dim HasChanged As Boolean
        For Each Coordinate As RowColCoordinate In CelleValue.Keys
            Dim Cell As Cell = CelleValue.ValueFromKey(Coordinate)
            ' Or rather than OrElse, so every cell is still visited after a change. When only
            ' checking whether a roll-up is possible, it returns True at the first cell that
            ' reports a change.
            HasChanged = (HasChanged Or Cell.RollUpThisValue(CheckIfRollUpPossible))
            If CheckIfRollUpPossible = True AndAlso HasChanged = True Then Return True
        Next

        Return HasChanged

    End Function

    Public Overrides Function DrillDownAllValuesIfApplicable(ByVal CheckIfDrillDownPossible As Boolean) As Boolean

        ' Nothing collapsed means nothing to drill down; SkipOver then returns the still-False
        ' HasChanged.
        If ListOfCollapsedValues Is Nothing OrElse ListOfCollapsedValues.Count = 0 Then GoTo SkipOver

        Dim HasChanged As Boolean
        For Each Coordinate As RowColCoordinate In CelleValue.Keys
            Dim Cell As Cell = CelleValue.ValueFromKey(Coordinate)
            HasChanged = (HasChanged Or Cell.DrillDownThisValue(CheckIfDrillDownPossible))
            If CheckIfDrillDownPossible = True AndAlso HasChanged = True Then Return True
        Next

        Return HasChanged

SkipOver:
        Return HasChanged

    End Function

    Public Overrides Function NumberOfEntities() As Int32
        ' A dimension counts as one entity and has no totals.
        Return 1
    End Function

    Public Overrides Function NumberOfTotalEntities() As Int32
        Return 0
    End Function


    Public Overrides Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As TreeNode, ByVal TreeView As TreeView)

        CreaRappresentazioneMembriSuTreeNode_Dimension(TreeNode, TreeView)

        ' The Conditional Formats node, with icon 65, is added only when the field has markers on
        ' its values.
        If HaSegnalatoriSuValori() = True Then

            Dim TreeNode_Stratificator As New TreeNode
            With TreeNode_Stratificator
                .Text = "Conditional Formats"
                ImpostaIconaNodo(TreeNode_Stratificator, 65)

                Segnalatori.CreaRappresentazioneInsiemeSegnalatoriSuTreeNode(GerarchiaSegnalatori.OrderedSequence, TreeNode_Stratificator, TreeView)

                TreeNode.Nodes.Add(TreeNode_Stratificator)
            End With

        End If

    End Sub

    Public Overrides Sub EditReportField(ByVal OwnerForm As Form, ByVal ProjectSettings As ProjectSettings, ByVal ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)

        If DimensionDefinerForm Is Nothing OrElse DimensionDefinerForm.IsDisposed = True Then

            DimensionDefinerForm = New DimensionDefinerForm()
            With DimensionDefinerForm
                .ProjectSettings = ProjectSettings
                .ReportField = Me
                .ReportField_RemoteNotificationStatusChanged = ReportField_RemoteNotificationStatusChanged

                .Owner = OwnerForm
                .Show()
            End With

        Else

            With DimensionDefinerForm
                .ReportField = Me
                .Activate()
            End With

        End If

        Application.DoEvents()

    End Sub

    Public Sub CreaFusione(ByVal MessagingSystem As MessagingSystem)

        Dim FusionOfCells_ToFuse As New SortedListX(Of Cell, FusionOfCells)(New Comparer_CellOnBlockIdentifierTroncato(MessagingSystem, Me))
        ' A sorted copy of the keys, so cells are visited in display order along the field's axis.
        ' For cells in order A, A, B, C, the group for A gets Flag False, B gets True and C gets
        ' False.
        Dim OrderedCoordinates As List(Of RowColCoordinate) = New List(Of RowColCoordinate)(CelleValue.Keys)

        If DisposizioneReportField = PublicEnumerations.DisposizioneReportField.ReportGridRow Then
            OrderedCoordinates.Sort(New RowColCoordinate_ByRow)
        Else
            OrderedCoordinates.Sort(New RowColCoordinate_ByCol)
        End If

        Dim Flag As Boolean
        For Each TargetCoordinate As RowColCoordinate In OrderedCoordinates

            Dim TargetCell As Cell = CelleValue.ValueFromKey(TargetCoordinate)
            Dim TargetFusion As FusionOfCells

            ' The lookup uses the truncated block-identifier comparer, so a different cell with an
            ' equal identifier joins the existing group. The first cell met stays the template.
            If FusionOfCells_ToFuse.ContainsKey(TargetCell) = False Then
                TargetFusion = New FusionOfCells
                With TargetFusion
                    .RowColCoordinatesInFusione = New List(Of RowColCoordinate)
                    .CellTemplate = TargetCell

                    If DisposizioneReportField = PublicEnumerations.DisposizioneReportField.ReportGridRow Then
                        .CellTemplate.AlternatingVertical = Flag
                    Else
                        .CellTemplate.AlternatingHorizontal = Flag
                    End If

                    Flag = Not Flag
                End With

                FusionOfCells_ToFuse.Add(TargetCell, TargetFusion)
            Else
                TargetFusion = FusionOfCells_ToFuse(TargetCell)
            End If

            ' Every cell points to its shared group, and its coordinate is appended in visiting
            ' order.
            TargetCell.FusionOfCells = TargetFusion
            TargetFusion.RowColCoordinatesInFusione.Add(TargetCoordinate)

        Next

        For Each FusionOfCells_ToFuse_Single As FusionOfCells In FusionOfCells_ToFuse.Values
            With FusionOfCells_ToFuse_Single
                ' Groups with one coordinate are unlinked so lone cells are not merged. Their
                ' alternating flag has already been used, though.
                If .RowColCoordinatesInFusione.Count = 1 Then .CellTemplate.FusionOfCells = Nothing
            End With
        Next

    End Sub

    Public Sub ResetFusione()
        ' Clears the fusion link on every value cell, undoing CreaFusione.
        For Each TargetCoordinate As RowColCoordinate In CelleValue.Keys
            Dim TargetCell As Cell = CelleValue.ValueFromKey(TargetCoordinate)
            TargetCell.FusionOfCells = Nothing
        Next

    End Sub

    Public Overrides ReadOnly Property RestoreLinksType() As Type
        Get
            Return GetType(RuntimeLinks_ReportFieldDimension)
        End Get
    End Property

    Private _DBFieldName As String 'This is the DBFieldKeyName

    Public Property DBFieldKeyName() As String Implements IObjectWithDBFieldKeyName.DBFieldKeyName
        Get
            Return _DBFieldName
        End Get
        Set(ByVal value As String)
            _DBFieldName = value
        End Set
    End Property

    Public Function DBFieldQueryFromName() As DBField

        ' Requires the engine's data source and its query result to be set. Returns Nothing for a
        ' Nothing or unknown key.
        If DBFieldKeyName IsNot Nothing AndAlso ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Oggetti.ContainsKey(DBFieldKeyName) = True Then
            Return ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Oggetti(DBFieldKeyName)
        Else
            Return Nothing
        End If

    End Function

End Class

''' <summary>
''' Adds nothing to the base links. It is the type Restore converts its argument to.
''' </summary>
Public Class RuntimeLinks_ReportFieldDimension
    Inherits RuntimeLinks_ReportField

    Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_ReportField As List(Of TreeNode))

        MyBase.New(ReportGridVisual, TreeNodesAssociated_ReportField)

    End Sub

End Class
