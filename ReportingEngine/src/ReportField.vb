' Holds the shared state and behaviour of every kind of report field on a report grid, plus the
' holder of runtime references used to reconnect a field after it is deserialized. Backup and
' Restore work as a pair. Backup asks each sub-object that is present to save itself. Restore
' first takes the grid and tree-node list from a RuntimeLinks_ReportField, then restores the
' sub-objects against that grid, so the grid must be set before anything reads it. Subclasses
' choose their own links class through RestoreLinksType and
' CreateRuntimeLinksForChilds_ReportField, and the kind switch there must cover every
' TipoReportField value in use.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports GDIRoutines

''' <summary>
''' Abstract base for all report field kinds; TipoReportField is set by each subclass constructor
''' and drives the kind switches in CreateRuntimeLinksForChilds_ReportField and Icon_ReportField.
''' </summary>
<Serializable()> Public MustInherit Class ReportField
  Implements IoggettoInteractive
  Implements IObjectWithAssociatedTreeNodes
  Implements IObjectWithMultipleDrawStyleWithAlternateKeyName
  ''' <summary>
  ''' Stores the owning grid only; every lookup that goes through ReportGridVisual depends on it
  ''' being non-Nothing.
  ''' </summary>
  Sub New(ByVal ReportGridVisual As ReportGridVisual)
    Me.ReportGridVisual = ReportGridVisual
  End Sub
  ''' <summary>
  ''' Each sub-object is optional, so only those present are asked to back up; subclasses that
  ''' override this call it first.
  ''' </summary>
  Public Overridable Sub Backup() Implements IoggettoWithBackupRestore.Backup
    If SettingsForLabelChart IsNot Nothing Then
      SettingsForLabelChart.Backup_SettingsForLabelChart()
    End If
    If GerarchiaSegnalatori IsNot Nothing Then
      GerarchiaSegnalatori.Backup_SequentialSubsetOfDictionaryX()
    End If
    If CelleValue IsNot Nothing Then
      CelleValue.Backup_SubsetOfDictionaryX()
    End If
    If CelleHeader IsNot Nothing Then
      CelleHeader.Backup_SubsetOfDictionaryX()
    End If
    If ImageMeter IsNot Nothing Then
      ImageMeter.Backup_ImageMeter()
    End If
  End Sub
  ''' <summary>
  ''' RuntimeLinks must be a RuntimeLinks_ReportField (or subclass), or DirectCast throws
  ''' InvalidCastException.
  ''' </summary>
  Public Overridable Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
    With DirectCast(RuntimeLinks, RuntimeLinks_ReportField)
      ' Restores the non-serialized references first, because the alarm and cell restores below
      ' read ReportGridVisual and would fail on Nothing.
      ReportGridVisual = .ReportGridVisual
      TreeNodesAssociated = .TreeNodesAssociated_ReportField
    End With
    If SettingsForLabelChart IsNot Nothing Then
      SettingsForLabelChart.Restore_SettingsForLabelChart(MessagingSystem)
    End If
    If GerarchiaSegnalatori IsNot Nothing Then
      GerarchiaSegnalatori.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, Me.ReportGridVisual.ReportGridPreferences.AlarmCollection, Nothing)
    End If
    If CelleValue IsNot Nothing Then
      CelleValue.Restore_SubsetOfDictionaryX(MessagingSystem, ReportGridVisual.CelleReportGrid, Nothing)
    End If
    If CelleHeader IsNot Nothing Then
      CelleHeader.Restore_SubsetOfDictionaryX(MessagingSystem, ReportGridVisual.CelleReportGrid, Nothing)
    End If
    If ImageMeter IsNot Nothing Then
      ImageMeter.Restore_ImageMeter(Me)
    End If
    ' Deserialization does not run field initializers, so these three symbols are refilled with
    ' the same defaults their declarations give.
    If NoMatchingFieldSymbol Is Nothing Then
      NoMatchingFieldSymbol = "(No match)"
    End If
    If NotApplicableSymbol Is Nothing Then
      NotApplicableSymbol = "--"
    End If
    If InfinityOrNaNSymbol Is Nothing Then
      InfinityOrNaNSymbol = "####"
    End If
  End Sub

  ''' <summary>
  ''' Returns the user style named by the header key name, or Nothing when the key name is Nothing
  ''' or no such style exists. The key name is checked first, so ReportGridVisual is only touched
  ''' when a name is set.
  ''' </summary>
  Public Function DrawStyleWithAlternate_Headers() As ReportingEngine.DrawStyleWithAlternate
    If (DrawStyleWithAlternate_Header_KeyName IsNot Nothing) AndAlso ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.ContainsKey(DrawStyleWithAlternate_Header_KeyName) Then
      Return ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Item(DrawStyleWithAlternate_Header_KeyName)
    End If
    Return Nothing
  End Function
  ''' <summary>
  ''' Same lookup as DrawStyleWithAlternate_Headers, using the value key name.
  ''' </summary>
  Public Function DrawStyleWithAlternate_Values() As ReportingEngine.DrawStyleWithAlternate
    If (DrawStyleWithAlternate_Value_KeyName IsNot Nothing) AndAlso ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.ContainsKey(DrawStyleWithAlternate_Value_KeyName) Then
      Return ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Item(DrawStyleWithAlternate_Value_KeyName)
    End If
    Return Nothing
  End Function
  ''' <summary>
  ''' Same lookup as DrawStyleWithAlternate_Headers, using the total key name.
  ''' </summary>
  Public Function DrawStyleWithAlternate_Totals() As ReportingEngine.DrawStyleWithAlternate
    If (DrawStyleWithAlternate_Total_KeyName IsNot Nothing) AndAlso ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.ContainsKey(DrawStyleWithAlternate_Total_KeyName) Then
      Return ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Item(DrawStyleWithAlternate_Total_KeyName)
    End If
    Return Nothing
  End Function
  ''' <summary>
  ''' Same lookup as DrawStyleWithAlternate_Headers, using the total-label key name.
  ''' </summary>
  Public Function DrawStyleWithAlternate_TotalLabels() As ReportingEngine.DrawStyleWithAlternate
    If (DrawStyleWithAlternate_TotalLabel_KeyName IsNot Nothing) AndAlso ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.ContainsKey(DrawStyleWithAlternate_TotalLabel_KeyName) Then
      Return ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Item(DrawStyleWithAlternate_TotalLabel_KeyName)
    End If
    Return Nothing
  End Function
  ''' <summary>
  ''' Same lookup as DrawStyleWithAlternate_Headers, using the section key name.
  ''' </summary>
  Public Function DrawStyleWithAlternate_Sections() As ReportingEngine.DrawStyleWithAlternate
    If (DrawStyleWithAlternate_Section_KeyName IsNot Nothing) AndAlso ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.ContainsKey(DrawStyleWithAlternate_Section_KeyName) Then
      Return ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Item(DrawStyleWithAlternate_Section_KeyName)
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' Not serialized, so a deserialized field starts with StatusChanged False.
  ''' </summary>
  <NonSerialized()> Private _StatusChanged As Boolean
  ''' <summary>
  ''' True only when the alarm hierarchy exists and its ordered sequence holds at least one entry;
  ''' Nothing at either level counts as no alarms.
  ''' </summary>
  Public Function HaSegnalatoriSuValori() As Boolean
    If (GerarchiaSegnalatori IsNot Nothing) AndAlso (GerarchiaSegnalatori.OrderedSequence IsNot Nothing) AndAlso (GerarchiaSegnalatori.OrderedSequence.Count > 0) Then
      Return True
    End If
    Return False
  End Function
  ''' <summary>
  ''' The format string is cached, so call this again after changing DecimalPlaces or
  ''' UseDigitSeparator, or formatting keeps the old settings.
  ''' </summary>
  Public Sub SetupNumericalFormatString()
    NumericalFormatString = Procedures_Application.NumberFormatString(DecimalPlaces, UseDigitSeparator)
  End Sub
  ''' <summary>
  ''' Base version does nothing; subclasses override it to set up their comparers.
  ''' </summary>
  Public Overridable Sub AggancioComparatore()
  End Sub
  ''' <summary>
  ''' Chooses invariant-culture string comparison, ignoring case when CaseInSensitive is True.
  ''' Comparer_Attivo is reset to equal Comparer_Base, so any sort previously active is replaced.
  ''' </summary>
  Public Sub AggancioComparatoreMeasure(ByVal ReportFieldMeasure As ReportFieldMeasure)
    If CaseInSensitive Then
      StringComparerUtente = StringComparer.InvariantCultureIgnoreCase
      Comparer_Base = ComparatoriOrdinamenti.cInsensAZ
    Else
      StringComparerUtente = StringComparer.InvariantCulture
      Comparer_Base = ComparatoriOrdinamenti.cSensAZ
    End If
    Comparer_Attivo = Comparer_Base
  End Sub

  Public Overridable Function HaSegnalatoriSuValoriOppureSuTotali() As Boolean
  End Function
  Public Overridable Function RollUpAllValuesIfApplicable(ByVal CheckIfRollUpPossible As Boolean) As Boolean
  End Function
  Public Overridable Function DrillDownAllValuesIfApplicable(ByVal CheckIfDrillDownPossible As Boolean) As Boolean
  End Function
  ''' <summary>
  ''' Scans every value cell and writes the smallest and largest numeric value into Min and Max. For
  ''' cell values 3, Nothing, "abc" and "-2", Nothing and "abc" are skipped and the result is Min
  ''' -2, Max 3. With no numeric cell, Min stays Double.MaxValue and Max stays Double.MinValue, so
  ''' Min &gt; Max signals an empty result. CelleValue must not be Nothing.
  ''' </summary>
  Public Sub ImpostaMinMax(ByVal MessagingSystem As MessagingSystem, ByRef Min As Double, ByRef Max As Double)
    With MessagingSystem
      Try
        .StatusLineSend("Finding Maximum value...")
        .ProgressIndicatorInitialize(0, CelleValue.Count)
        ' Starts from the opposite extremes so the first numeric value replaces both bounds.
        Max = Double.MinValue
        Min = Double.MaxValue
        For Each RowColCoordinate As RowColCoordinate In CelleValue.Keys
          Dim Cella As Cell = CelleValue.ValueFromKey(RowColCoordinate)
          With Cella
            ' IsNumeric also accepts numeric strings, which CDbl then converts.
            If .Value IsNot Nothing AndAlso IsNumeric(.Value) Then
              Dim ValoreCorrente As Double = CDbl(.Value)
              If ValoreCorrente > Max Then
                Max = ValoreCorrente
              End If
              If ValoreCorrente < Min Then
                Min = ValoreCorrente
              End If
            End If
          End With
          .ProgressIndicatorAdvance()
        Next
      Finally
        ' Runs even if a conversion throws, so the progress indicator and status line are always
        ' cleared.
        .ProgressIndicatorClose()
        .ClearStatusMessage()
      End Try
    End With
  End Sub

  <NonSerialized()> Public MeterEditorForm As MeterEditorForm
  Private _TypeStyleInEdit As TypeStyleInEdit
  ''' <summary>
  ''' Shows the user-facing name, for example as list item text.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UserName
  End Function
  Public Overridable Function NumberOfEntities() As Integer
  End Function
  Public Overridable Function NumberOfTotalEntities() As Integer
  End Function
  ''' <summary>
  ''' Keeps at most one property form per field: a missing or disposed form is rebuilt and shown,
  ''' otherwise the open one is brought forward.
  ''' </summary>
  Public Overridable Sub EditReportField(ByVal OwnerForm As Form, ByVal ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
    If (ReportFieldPropertyForm Is Nothing) OrElse ReportFieldPropertyForm.IsDisposed Then
      ReportFieldPropertyForm = New ReportFieldPropertyForm
      With ReportFieldPropertyForm
        .ReportField = Me
        .ReportField_RemoteNotificationStatusChanged = ReportField_RemoteNotificationStatusChanged
        .Owner = OwnerForm
        .Show()
      End With
    Else
      With ReportFieldPropertyForm
        .Activate()
      End With
    End If
    ' Lets the newly shown or activated form process pending window messages before returning.
    System.Windows.Forms.Application.DoEvents()
  End Sub
  Public Overridable Sub EditReportField(ByVal OwnerForm As Form, ByVal ProjectSettings As ProjectSettings, ByVal ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
  End Sub
  ''' <summary>
  ''' Starts True so the first edit can be told apart from later ones.
  ''' </summary>
  Private _ItsFirstTimeEdit As Boolean = True
  <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)
  ''' <summary>
  ''' Builds the links object matching this field's kind. FromExistingRuntimeLinksFromParent reuses
  ''' this field's own grid and tree-node list and ignores the ReportGridVisual argument.
  ''' FromChildAskingForRuntimeLinks uses the argument grid with no tree nodes. Any kind or mode not
  ''' listed throws.
  ''' </summary>
  Public Function CreateRuntimeLinksForChilds_ReportField(ByVal ChildRuntimeLinksCreationMode As ChildRuntimeLinksCreationMode, ByVal ReportGridVisual As ReportGridVisual) As Object
    Select Case ChildRuntimeLinksCreationMode
      Case PublicEnumerations.ChildRuntimeLinksCreationMode.FromExistingRuntimeLinksFromParent
        Select Case Me.TipoReportField
          Case TipoReportField.Dimension
            ' The cast succeeds only if TipoReportField agrees with the actual subclass; a
            ' mismatch throws InvalidCastException.
            With DirectCast(Me, ReportFieldDimension)
              Return New RuntimeLinks_ReportFieldDimension(Me.ReportGridVisual, .TreeNodesAssociated)
            End With
          Case TipoReportField.Measure
            With DirectCast(Me, ReportFieldMeasure)
              Return New RuntimeLinks_ReportFieldMeasure(Me.ReportGridVisual, .TreeNodesAssociated, Nothing)
            End With
          Case TipoReportField.FieldStack
            Return New RuntimeLinks_FieldStack(Me.ReportGridVisual, Me.TreeNodesAssociated)
          Case TipoReportField.GridFunction
            With DirectCast(Me, ReportFieldGridFunction)
              Return New RuntimeLinks_ReportFieldGridFunction(Me.ReportGridVisual, .TreeNodesAssociated)
            End With
          Case TipoReportField.Spacing
            With DirectCast(Me, ReportFieldSpacing)
              Return New RuntimeLinks_ReportFieldSpacing(Me.ReportGridVisual, .TreeNodesAssociated)
            End With
          Case Else
            Throw New Exception("Unexpected event")
        End Select
      Case PublicEnumerations.ChildRuntimeLinksCreationMode.FromChildAskingForRuntimeLinks
        Select Case Me.TipoReportField
          Case TipoReportField.Dimension
            Return New RuntimeLinks_ReportFieldDimension(ReportGridVisual, Nothing)
          Case TipoReportField.Measure
            Return New RuntimeLinks_ReportFieldMeasure(ReportGridVisual, Nothing, Nothing)
          Case TipoReportField.FieldStack
            Return New RuntimeLinks_FieldStack(ReportGridVisual, Nothing)
          Case TipoReportField.GridFunction
            Return New RuntimeLinks_ReportFieldGridFunction(ReportGridVisual, Nothing)
          Case TipoReportField.Spacing
            Return New RuntimeLinks_ReportFieldSpacing(ReportGridVisual, Nothing)
          Case Else
            Throw New Exception("Unexpected event")
        End Select
      Case Else
        Throw New Exception("unexpected event")
    End Select
  End Function
  ''' <summary>
  ''' Tree-node handling is delegated to TreeProcedures, with this field and its UserName as the
  ''' node subject.
  ''' </summary>
  Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
    Call TreeProcedures.RefreshAllTreeNodes(Me, UserName, RappresentaMembri)
  End Sub
  Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
    Call TreeProcedures.RemoveAllTreeNodes(Me)
  End Sub
  Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
    Call TreeProcedures.RemoveTreeNode(Me, TreeView)
  End Sub
  Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As Windows.Forms.TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
    Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
  End Function
  Public Sub SetOnTreeNode(ByVal TreeNode As Windows.Forms.TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
    ' Passes the kind-specific icon so the node shows which sort of field it is.
    TreeProcedures.SetOnTreeNode(Me, TreeNode, Icon_ReportField(), TreeView)
  End Sub
  ''' <summary>
  ''' The icon of the field's kind. An unmatched TipoReportField leaves Icona at the enum's default
  ''' value.
  ''' </summary>
  Public Function Icon_ReportField() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
    Dim Icona As PublicEnumerations.Icone
    Select Case TipoReportField
      Case TipoReportField.Dimension
        Icona = PublicEnumerations.Icone.ReportField_Dimension
      Case TipoReportField.Measure
        Icona = PublicEnumerations.Icone.ReportField_Measure
      Case TipoReportField.Spacing
        Icona = PublicEnumerations.Icone.ReportField_Spacing
      Case TipoReportField.FieldStack
        Icona = PublicEnumerations.Icone.ReportField_StackField
      Case TipoReportField.GridFunction
        Icona = PublicEnumerations.Icone.ReportField_GridProperty
    End Select
    Return Icona
  End Function
  Public Property TreeNodesAssociated() As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
    Get
      Return _TreeNodesAssociated
    End Get
    Set(ByVal value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
      _TreeNodesAssociated = value
    End Set
  End Property
  Public MustOverride Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode

  ''' <summary>
  ''' The links class Restore expects; subclasses override it together with Restore so the two stay
  ''' in agreement.
  ''' </summary>
  Public Overridable ReadOnly Property RestoreLinksType As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
    Get
      Return GetType(RuntimeLinks_ReportField)
    End Get
  End Property
  ''' <summary>
  ''' Same single-window pattern as EditReportField, for the meter editor.
  ''' </summary>
  Public Sub OpenMeterEditor(ByVal OwnerForm As Form, ByVal ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
    If (MeterEditorForm Is Nothing) OrElse MeterEditorForm.IsDisposed Then
      MeterEditorForm = New MeterEditorForm
      With MeterEditorForm
        .ReportField = Me
        .ReportField_RemoteNotificationStatusChanged = ReportField_RemoteNotificationStatusChanged
        .Owner = OwnerForm
        .Show()
      End With
    Else
      With MeterEditorForm
        .Activate()
      End With
    End If
    System.Windows.Forms.Application.DoEvents()
  End Sub

  Public Property TypeStyleInEdit() As TypeStyleInEdit Implements IObjectWithMultipleDrawStyleWithAlternateKeyName.TypeStyleInEdit
    Get
      Return _TypeStyleInEdit
    End Get
    Set(ByVal value As TypeStyleInEdit)
      _TypeStyleInEdit = value
    End Set
  End Property
  Public Property DrawStyleWithAlternate_Header_KeyName() As String Implements IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_Header_KeyName
    Get
      Return _DrawStyleWithAlternate_Header_KeyName
    End Get
    Set(ByVal value As String)
      _DrawStyleWithAlternate_Header_KeyName = value
    End Set
  End Property
  Public Property DrawStyleWithAlternate_Section_KeyName() As String Implements IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_Section_KeyName
    Get
      Return _DrawStyleWithAlternate_Section_KeyName
    End Get
    Set(ByVal value As String)
      _DrawStyleWithAlternate_Section_KeyName = value
    End Set
  End Property
  Public Property DrawStyleWithAlternate_Total_KeyName() As String Implements IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_Total_KeyName
    Get
      Return _DrawStyleWithAlternate_Total_KeyName
    End Get
    Set(ByVal value As String)
      _DrawStyleWithAlternate_Total_KeyName = value
    End Set
  End Property
  Public Property DrawStyleWithAlternate_TotalLabel_KeyName() As String Implements IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_TotalLabel_KeyName
    Get
      Return _DrawStyleWithAlternate_TotalLabel_KeyName
    End Get
    Set(ByVal value As String)
      _DrawStyleWithAlternate_TotalLabel_KeyName = value
    End Set
  End Property
  Public Property DrawStyleWithAlternate_Value_KeyName() As String Implements IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_Value_KeyName
    Get
      Return _DrawStyleWithAlternate_Value_KeyName
    End Get
    Set(ByVal value As String)
      _DrawStyleWithAlternate_Value_KeyName = value
    End Set
  End Property
  Private _DrawStyleWithAlternate_Header_KeyName As String
  Private _DrawStyleWithAlternate_Section_KeyName As String
  Private _DrawStyleWithAlternate_Total_KeyName As String
  Private _DrawStyleWithAlternate_TotalLabel_KeyName As String
  Private _DrawStyleWithAlternate_Value_KeyName As String
  ''' <summary>
  ''' Fields marked NonSerialized are Nothing after deserialization; Restore rewires only
  ''' ReportGridVisual and the tree-node list.
  ''' </summary>
  <NonSerialized()> Public LabelChartMisura As LabelChart
  <NonSerialized()> Public ReportGridVisual As ReportGridVisual
  Public DrawStyleWithAlternate_Headers_Active As Boolean
  ''' <summary>
  ''' Values use their alternate style by default; the other style sections start off.
  ''' </summary>
  Public DrawStyleWithAlternate_Values_Active As Boolean = True
  Public DisposizioneReportField As DisposizioneReportField
  Public GerarchiaSegnalatori As SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)
  Public UseObjectSpecificStyle As Boolean
  Public DrawStyleWithAlternate_Totals_Active As Boolean
  Public CelleHeader As SubsetOfDictionaryX(Of RowColCoordinate, Cell) 'STEP 4: LA LISTA DI TUTTE LE CELLE DI HEADER RIVESTITE DA QUESTO REPORTFIELD
  Public DrawStyleWithAlternate_Sections_Active As Boolean
  Public ReportFieldSpacing As ReportFieldSpacing
  Public CelleValue As SubsetOfDictionaryX(Of RowColCoordinate, Cell) 'STEP 5: LA LISTA DI TUTTE LE CELLE DI VALUE RIVESTITE DA QUESTO REPORTFIELD
  Public LarghezzaVisuale As Integer
  Public AltezzaVisuale As Integer
  Public TipoReportField As TipoReportField
  Public DateFormat As PublicEnumerations.DateFormat = VariabiliGlobali.G_DateFormatSystem
  Public InsertTimeAlso As Boolean
  Public NumberFormat As NumberFormat = VariabiliGlobali.G_NumberFormatSystem
  Public DecimalPlaces As Integer = 2
  Public UseDigitSeparator As Boolean
  Public NumericalFormatString As String
  ''' <summary>
  ''' Default cell width and row height of 20 for this field's column and row.
  ''' </summary>
  Public Width_ReportFieldColumn As Integer = 20
  Public Height_ReportFieldRow As Integer = 20
  Public UserName As String
  Public HeaderName As String
  Public KeyName As String
  Public PosizioneAssolutaInGridPerBloccoCorrente As Integer
  Public AlternatingVertical As Boolean
  Public AlternatingHorizontal As Boolean
  Public DrawStyleWithAlternate_TotalLabels_Active As Boolean
  ''' <summary>
  ''' Display texts for special cell states, each replaceable per field.
  ''' </summary>
  Public NoRecordsSymbol As String = "-"
  Public NullValueSymbol As String = "(Null)"
  Public NotSetSymbol As String = "(Not Set)"
  Public NothingSymbol As String = "(Nothing)"
  Public NoMatchingFieldSymbol As String = "(No match)"
  Public NotApplicableSymbol As String = "--"
  Public InfinityOrNaNSymbol As String = "####"
  Public EnableAdditionalSymbols As Boolean
  Public TextBeforeValue As String
  Public TextAfterValue As String
  Public UnifyAdjacentCellsWithEqualValues As Boolean = True
  Public ShowLabelsOfTotals As Boolean = True
  Public SettingsForLabelChart As SettingsForLabelChart
  Public ImageMeter As ImageMeter
  Public LeaveTextUnchanged As Boolean
  Public LeaveFontUnchanged As Boolean
  Public LeaveForecolorUnchanged As Boolean
  Public LeaveBackcolorUnchanged As Boolean
  Public LeaveAlignUnchanged As Boolean
  Public LeaveVAlignUnchanged As Boolean
  Public LeaveBorderStyleUnchanged As Boolean
  Public CaseInSensitive As Boolean = True
  ''' <summary>
  ''' Comparer_Base is the comparer chosen from CaseInSensitive; Comparer_Attivo is the one in
  ''' current use and starts equal to it.
  ''' </summary>
  Public Comparer_Base As IComparer(Of Object)
  Public Comparer_Attivo As IComparer(Of Object)
  Public MyIEqualityComparer_Base As IEqualityComparer_ReportField
  Public MyIEqualityComparer_Attivo As IEqualityComparer_ReportField
  Public StringComparerUtente As StringComparer
  Public InvisibleOnReportGrid As Boolean
  <NonSerialized()> Public ReportFieldPropertyForm As ReportFieldPropertyForm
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
End Class
''' <summary>
''' Carries the references that are not serialized (grid and tree nodes) into Restore after
''' deserialization.
''' </summary>
Public Class RuntimeLinks_ReportField
  Sub New(ByVal ReportGridVisual As ReportGridVisual, ByVal TreeNodesAssociated_ReportField As List(Of TreeNode))
    Me.ReportGridVisual = ReportGridVisual
    Me.TreeNodesAssociated_ReportField = TreeNodesAssociated_ReportField
  End Sub
  Public ReportGridVisual As ReportGridVisual
  Public TreeNodesAssociated_ReportField As List(Of TreeNode)
End Class
