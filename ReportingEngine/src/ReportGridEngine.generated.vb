' Turns a grid report's field layout into a tree of record blocks and the cells drawn for them.
' AcquisisciSerializzabiliDaInterfaccia reads field placements from the designer tree views into
' serializable ordered subsets of the master OggettiFieldReport dictionary.
' CreaRuntimeDaSerializzabili then resolves field ordinals and derives the filtered, combined and
' drill lists. ImpostazioneInizialeReportFields sets up aggregation and the layout flags, and
' GeneraSequenzaDiCombinazioniStratificanti cuts each side's dimensions into stratifying
' combinations. LetturaDaDatabase_GenerazioneCellePerReportGrid starts from a self-referencing
' BloccoRoot, splits record pools recursively into cross blocks and passes the final blocks to
' QuadroBlocchiFinaliReport; the total-list, header-stack and rendering methods then work per
' final block on its LayoutBlocco.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Text
Imports System.Windows.Forms
Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Only members without NonSerialized travel with a serialized report: DBDataSource, the master
''' field dictionary and its placement subsets. Everything tagged NonSerialized is rebuilt, either
''' by Restore_ReportGridEngine and CreaRuntimeDaSerializzabili or during regeneration.
''' </summary>
<Serializable()>
Public Class ReportGridEngine

#Region "ReportGridEngine Declarations - Serializable fields for Report Grid Engine"

  ''' <summary>
  ''' Owning visual. It is not serialized, so Restore_ReportGridEngine reassigns it from the runtime
  ''' links before anything reads ReportGridVisual.ReportGridPreferences or
  ''' ReportGridVisual.ReportGridEngine, which several methods here do.
  ''' </summary>
  <NonSerialized()> Public ReportGridVisual As ReportGridVisual

  ''' <summary>
  ''' Source whose DBObjectResultingFromQueryOrETL.DBFields maps a field name to its ordinal in a
  ''' record array. CreaRuntimeDaSerializzabili, FillOggettiFieldReportConDefaults and
  ''' ValoreFieldInRecord all dereference it, so it must be set before they run.
  ''' </summary>
  Public DBDataSource As DBDataSource

  ''' <summary>
  ''' Master dictionary of every report field, keyed by KeyName. Each subset field below is built
  ''' against it and holds keys only, so a field must be in this dictionary before an AddSeq or Add
  ''' on a subset names its key. Restore rebinds every subset to it.
  ''' </summary>
  Public OggettiFieldReport As DictionaryX(Of String, ReportField)

  ''' <summary>
  ''' Fields left in the designer palettes, one ordered subset per kind.
  ''' AcquisisciSerializzabiliDaInterfaccia also puts here non-dimension fields dropped into a
  ''' section tree and dimensions dropped into the Cross tree.
  ''' </summary>
  Public OggettiFieldReportDimensionsInusate As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  Public OggettiFieldReportMeasuresInusate As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldMeasure)
  Public OggettiFieldGridFunctionInusate As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldGridFunction)
  Public OggettiFieldReportValueStacksInusate As SequentialSubsetOfDictionaryX(Of String, ReportField, FieldStack)

  ''' <summary>
  ''' Keys of every field placed in a section, Colonna, Riga or Cross tree, with no duplicates.
  ''' ImpostazioneInizialeReportFields and the meter pass after regeneration iterate it.
  ''' </summary>
  Public OggettiFieldReportUsati As SubsetOfDictionaryX(Of String, ReportField)

  ''' <summary>
  ''' Measures and grid functions that produce values, in first-placement order. A value stack
  ''' contributes its member fields, not its own key.
  ''' </summary>
  Public OggettiMisureReportGridFieldUsatiInReport As SequentialSubsetOfDictionaryX(Of String, ReportField)

  ''' <summary>
  ''' Fields placed in the Cross tree; a value stack appears through its members.
  ''' </summary>
  Public OggettiFieldReportCross As SequentialSubsetOfDictionaryX(Of String, ReportField)

  ''' <summary>
  ''' Placements in designer order. The Sezionanti lists hold section dimensions, and the Colonna
  ''' and Riga lists can mix dimensions, measures, grid functions and stacks.
  ''' </summary>
  Public OggettiFieldReportDimensionRigaSezionanti_Orig As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  Public OggettiFieldReportDimensionColonnaSezionanti_Orig As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  Public OggettiFieldReportRiga_Orig As SequentialSubsetOfDictionaryX(Of String, ReportField)
  Public OggettiFieldReportColonna_Orig As SequentialSubsetOfDictionaryX(Of String, ReportField)

  ''' <summary>
  ''' The _Orig lists minus dimensions flagged DimensionIsExcludedFromStratificators, in the same
  ''' order. CreaRuntimeDaSerializzabili rebuilds them from the _Orig lists, so direct edits here do
  ''' not survive that call.
  ''' </summary>
  Public OggettiFieldReportDimensionRigaSezionanti_Filter As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  Public OggettiFieldReportDimensionColonnaSezionanti_Filter As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  Public OggettiFieldReportRiga_Filter As SequentialSubsetOfDictionaryX(Of String, ReportField)
  Public OggettiFieldReportColonna_Filter As SequentialSubsetOfDictionaryX(Of String, ReportField)

  ''' <summary>
  ''' Every dimension of each side in hierarchy order, set by
  ''' GeneraSequenzaDiCombinazioniStratificanti and used to build the BlockIdentifier of
  ''' header-section and spacing cells.
  ''' </summary>
  <NonSerialized()> Public DimensionCombinationTotaleDiOggettiColonna As DimensionCombination
  <NonSerialized()> Public DimensionCombinationTotaleDiOggettiRiga As DimensionCombination
#End Region

#Region "ReportGridEngine Declarations - Runtime fields for Report Grid Engine"


  ''' <summary>
  ''' Keys of excluded dimensions, one set per placement list. They are read only while _Orig is
  ''' filtered into _Filter.
  ''' </summary>
  <NonSerialized()> Private OggettiDimensionsColonnaSezionantiExcludedFromStratificators As SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  <NonSerialized()> Private OggettiDimensionsRigaSezionantiExcludedFromStratificators As SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  <NonSerialized()> Private OggettiDimensionsColonnaExcludedFromStratificators As SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  <NonSerialized()> Private OggettiDimensionsRigaExcludedFromStratificators As SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)

  ''' <summary>
  ''' Stratifying dimensions with at least one active filter, or at least one active substitution,
  ''' each key held once.
  ''' </summary>
  <NonSerialized> Public OggettiFieldReportDimensionConDatiFiltrati As SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  <NonSerialized> Public OggettiFieldReportDimensionConDatiRaggruppati As SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)

  ''' <summary>
  ''' Drill lists from CreaListeCombinatePerDrill. On each side they hold section dimensions
  ''' followed by Colonna or Riga dimensions; _All is built from _Orig and _NotExludedOnly from
  ''' _Filter.
  ''' </summary>
  <NonSerialized()> Public OggettiDimensionsRigaOSezioneOrizzontale_All As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  <NonSerialized()> Public OggettiDimensionsColonnaOSezioneVerticale_All As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)

  <NonSerialized()> Public OggettiDimensionsRigaOSezioneOrizzontale_NotExludedOnly As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  <NonSerialized()> Public OggettiDimensionsColonnaOSezioneVerticale_NotExludedOnly As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)


  ''' <summary>
  ''' Dimension hierarchy of each side used for stratification: filtered section dimensions first,
  ''' then filtered Colonna or Riga dimensions, each group in placement order.
  ''' </summary>
  <NonSerialized()> Public OggettiFieldReportDimensionsRigaESezioniOrizzontali As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)
  <NonSerialized()> Public OggettiFieldReportDimensionsColonnaESezioniVerticali As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)

  <NonSerialized()> Public OggettiMisureCrossUsatiInReport As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldMeasure)

  ''' <summary>
  ''' Value-producing fields (measures, stacks, grid functions) split by placement. The unsuffixed
  ''' list gathers Colonna entries, then Riga, then Cross.
  ''' </summary>
  <NonSerialized()> Public OggettiFieldReportMeasuresValueStackGridFunctionRiga As SequentialSubsetOfDictionaryX(Of String, ReportField)

  <NonSerialized()> Public OggettiFieldReportMeasuresValueStackGridFunctionColonna As SequentialSubsetOfDictionaryX(Of String, ReportField)

  <NonSerialized()> Public OggettiFieldReportMeasuresValueStackGridFunctionCross As SequentialSubsetOfDictionaryX(Of String, ReportField)

  <NonSerialized()> Public OggettiFieldReportMeasuresValueStackGridFunction As SequentialSubsetOfDictionaryX(Of String, ReportField)

  ''' <summary>
  ''' Stratifying combinations per side. After GeneraSequenzaDiCombinazioniStratificanti each list
  ''' holds at least one entry, which is Nothing when the side has no dimensions;
  ''' SviluppaBlocchiContenutiInBlocco indexes into them.
  ''' </summary>
  <NonSerialized()> Public CombinazioniStratificantiOggettiRigaOSezioneOrizzontale As List(Of DimensionCombination)
  <NonSerialized()> Public CombinazioniStratificantiOggettiColonnaOSezioneVerticale As List(Of DimensionCombination)
  ''' <summary>
  ''' Trailing group of non-closing dimensions on a side. When the side's last dimension closes a
  ''' combination, the first stratifying combination takes its place.
  ''' </summary>
  <NonSerialized()> Public CombinazioneFinalePerBlocchiRiga As DimensionCombination
  <NonSerialized()> Public CombinazioneFinalePerBlocchiColonna As DimensionCombination

  ''' <summary>
  ''' Leaf blocks collected by SviluppaBlocchiContenutiInBlocco; emptied at the start of each
  ''' regeneration.
  ''' </summary>
  <NonSerialized()> Public BlocchiFinali As List(Of BloccoReport)
  ''' <summary>
  ''' Top of the block tree. It has no parent and is its own BloccoChildRiga and BloccoChildColonna,
  ''' which is what the upward walks in this class test in order to stop.
  ''' </summary>
  <NonSerialized()> Public BloccoRoot As BloccoRoot

  ''' <summary>
  ''' Set by ImpostazioneInizialeReportFields: True when a filtered Colonna or Riga dimension
  ''' subdivides into blocks by distinct values.
  ''' </summary>
  <NonSerialized()> Public ContieneOggettiFieldReportDimensionColonnaInterrompenti As Boolean
  <NonSerialized()> Public ContieneOggettiFieldReportDimensionRigaInterrompenti As Boolean

  ''' <summary>
  ''' Also True when the side has filtered section dimensions. GeneraListaBlocchiTotaliCrossCross
  ''' climbs the tree only if one side has this set.
  ''' </summary>
  <NonSerialized()> Public ContieneOggettiFieldReportDimensionColonnaInterrompentiOSezionanti As Boolean
  <NonSerialized()> Public ContieneOggettiFieldReportDimensionRigaInterrompentiOSezionanti As Boolean
  ''' <summary>
  ''' True when the first subdividing dimension met on either side does not ask to repeat the grid
  ''' header.
  ''' </summary>
  <NonSerialized()> Public PrimaDimensioneNonHaRichiestoHeaders As Boolean


  ''' <summary>
  ''' Whether each side has value fields; Cross fields count for both Colonna and Riga. These gate
  ''' the three GeneraListaBlocchiTotali methods.
  ''' </summary>
  <NonSerialized()> Public ContieneMeasuresColonna As Boolean
  <NonSerialized()> Public ContieneMeasuresRiga As Boolean
  <NonSerialized()> Public ContieneMeasuresCross As Boolean


#End Region

  ''' <summary>
  ''' Calls the backup step of DBDataSource, the master dictionary and each serializable subset,
  ''' skipping any that is Nothing. It covers every serializable member, the same ones
  ''' Restore_ReportGridEngine restores, so a new serializable subset has to be added to both.
  ''' </summary>
  Public Sub Backup_ReportGridEngine()
    If Me.DBDataSource IsNot Nothing Then
      Me.DBDataSource.Backup()
    End If
    If OggettiFieldReport IsNot Nothing Then
      OggettiFieldReport.Backup_DictionaryX()
    End If
    If OggettiFieldReportDimensionsInusate IsNot Nothing Then
      OggettiFieldReportDimensionsInusate.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportMeasuresInusate IsNot Nothing Then
      OggettiFieldReportMeasuresInusate.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldGridFunctionInusate IsNot Nothing Then
      OggettiFieldGridFunctionInusate.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportValueStacksInusate IsNot Nothing Then
      OggettiFieldReportValueStacksInusate.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportDimensionRigaSezionanti_Orig IsNot Nothing Then
      OggettiFieldReportDimensionRigaSezionanti_Orig.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportDimensionColonnaSezionanti_Orig IsNot Nothing Then
      OggettiFieldReportDimensionColonnaSezionanti_Orig.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportRiga_Orig IsNot Nothing Then
      OggettiFieldReportRiga_Orig.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportColonna_Orig IsNot Nothing Then
      OggettiFieldReportColonna_Orig.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportDimensionRigaSezionanti_Filter IsNot Nothing Then
      OggettiFieldReportDimensionRigaSezionanti_Filter.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportDimensionColonnaSezionanti_Filter IsNot Nothing Then
      OggettiFieldReportDimensionColonnaSezionanti_Filter.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportRiga_Filter IsNot Nothing Then
      OggettiFieldReportRiga_Filter.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportColonna_Filter IsNot Nothing Then
      OggettiFieldReportColonna_Filter.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportCross IsNot Nothing Then
      OggettiFieldReportCross.Backup_SequentialSubsetOfDictionaryX()
    End If
    If OggettiFieldReportUsati IsNot Nothing Then
      OggettiFieldReportUsati.Backup_SubsetOfDictionaryX()
    End If
    If OggettiMisureReportGridFieldUsatiInReport IsNot Nothing Then
      OggettiMisureReportGridFieldUsatiInReport.Backup_SequentialSubsetOfDictionaryX()
    End If
  End Sub

  ''' <summary>
  ''' Rebinds a deserialized engine to its runtime surroundings. RuntimeLinks must be a
  ''' RuntimeLinks_ReportGridEngine, or CType throws InvalidCastException. The visual is set first
  ''' because the per-kind link objects built below carry it.
  ''' </summary>
  Public Sub Restore_ReportGridEngine(MessagingSystem As MessagingSystem, RuntimeLinks As Object)
    Dim RL As RuntimeLinks_ReportGridEngine = CType(RuntimeLinks, RuntimeLinks_ReportGridEngine)
    Dim RuntimeLinksOggettiFieldReport() As Object
    With RL
      Me.ReportGridVisual = .ReportGridVisual
      ' DBDataSource is restored before the fields so that CreaRuntimeDaSerializzabili can later
      ' look up ordinals in its field list.
      If Me.DBDataSource IsNot Nothing Then
        Me.DBDataSource.Restore(MessagingSystem, New RuntimeLinks_DBDataSource(.TreeNodesAssociated_DBObjectVirtual, .TreeNodesAssociated_DBObjectVirtualWithETL))
      End If
    End With
    ' One runtime-link object per field kind (measure, dimension, grid function, spacing, stack),
    ' each given the visual. The master dictionary receives the whole array.
    RuntimeLinksOggettiFieldReport = New Object() {New RuntimeLinks_ReportFieldMeasure(Me.ReportGridVisual, Nothing, Nothing),
                                                   New RuntimeLinks_ReportFieldDimension(Me.ReportGridVisual, Nothing),
                                                   New RuntimeLinks_ReportFieldGridFunction(Me.ReportGridVisual, Nothing),
                                                   New RuntimeLinks_ReportFieldSpacing(Me.ReportGridVisual, Nothing),
                                                   New RuntimeLinks_FieldStack(Me.ReportGridVisual, Nothing)}
    ' The master dictionary comes back before any subset, because every subset below is restored
    ' against OggettiFieldReport.
    If OggettiFieldReport IsNot Nothing Then
      OggettiFieldReport.Restore_DictionaryX(MessagingSystem, RuntimeLinksOggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportDimensionsInusate IsNot Nothing Then
      OggettiFieldReportDimensionsInusate.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportMeasuresInusate IsNot Nothing Then
      OggettiFieldReportMeasuresInusate.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldGridFunctionInusate IsNot Nothing Then
      OggettiFieldGridFunctionInusate.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportValueStacksInusate IsNot Nothing Then
      OggettiFieldReportValueStacksInusate.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportDimensionRigaSezionanti_Orig IsNot Nothing Then
      OggettiFieldReportDimensionRigaSezionanti_Orig.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportDimensionColonnaSezionanti_Orig IsNot Nothing Then
      OggettiFieldReportDimensionColonnaSezionanti_Orig.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportRiga_Orig IsNot Nothing Then
      OggettiFieldReportRiga_Orig.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportColonna_Orig IsNot Nothing Then
      OggettiFieldReportColonna_Orig.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportDimensionRigaSezionanti_Filter IsNot Nothing Then
      OggettiFieldReportDimensionRigaSezionanti_Filter.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportDimensionColonnaSezionanti_Filter IsNot Nothing Then
      OggettiFieldReportDimensionColonnaSezionanti_Filter.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportRiga_Filter IsNot Nothing Then
      OggettiFieldReportRiga_Filter.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportColonna_Filter IsNot Nothing Then
      OggettiFieldReportColonna_Filter.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportCross IsNot Nothing Then
      OggettiFieldReportCross.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiFieldReportUsati IsNot Nothing Then
      OggettiFieldReportUsati.Restore_SubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    If OggettiMisureReportGridFieldUsatiInReport IsNot Nothing Then
      OggettiMisureReportGridFieldUsatiInReport.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, OggettiFieldReport, Nothing)
    End If
    ' With the serialized placements restored, the NonSerialized lists, exclusion sets and drill
    ' lists are rebuilt from them. CreaRuntimeDaSerializzabili dereferences OggettiFieldReport and
    ' DBDataSource, so both must be present in the stored report.
    CreaRuntimeDaSerializzabili()
    CreaListeCombinatePerDrill()
  End Sub

  ''' <summary>
  ''' Only the visual is set. The field dictionary and its subsets stay Nothing until
  ''' FillOggettiFieldReportConDefaults or deserialization supplies them.
  ''' </summary>
  Public Sub New(ReportGridVisual As ReportGridVisual)
    Me.ReportGridVisual = ReportGridVisual
  End Sub

  ''' <summary>
  ''' Marks every cell of the subset as CellValueType.NotSet, leaving role, coordinate and value
  ''' fields untouched.
  ''' </summary>
  Public Sub SetCellToNotSet(ByRef Cells As SubsetOfDictionaryX(Of RowColCoordinate, Cell))
    Dim CellCorrente As Cell
    For Each Coordinate As RowColCoordinate In Cells.Keys
      CellCorrente = Cells.ValueFromKey(Coordinate)
      With CellCorrente
        .CellValueType = CellValueType.NotSet
      End With
    Next
  End Sub

  ''' <summary>
  ''' Builds a fresh map from UserName to field on each call, keyed case-insensitively, so the
  ''' GeneraNuovoNome calls that take its keys also see names added moments before. When
  ''' OggettiFieldReport is Nothing the map is empty.
  ''' </summary>
  Public Function ListaCorrenteUserNamesOggetti() As DictionaryX(Of String, ReportField)
    Dim Lista As New DictionaryX(Of String, ReportField)(StringComparer.InvariantCultureIgnoreCase)
    If OggettiFieldReport IsNot Nothing Then
      For Each RF As ReportField In OggettiFieldReport.Values
        Lista.Add(RF.UserName, RF)
      Next
    End If
    Return Lista
  End Function

  ''' <summary>
  ''' Reads the designer trees into the serializable placement lists. All lists are reset first,
  ''' then the palettes, the vertical and horizontal section trees, and the Colonna, Riga and Cross
  ''' trees are read in that order. Each TreeNode.Tag must hold a ReportField, and placement order
  ''' within a list follows node order in its tree.
  ''' </summary>
  Public Sub AcquisisciSerializzabiliDaInterfaccia(MessagingSystem As MessagingSystem, ReportGridDesignerControl As ReportGridDesignerControl)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionsInusate, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldMeasure).NewIfNothingOrElseClear(OggettiFieldReportMeasuresInusate, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldGridFunction).NewIfNothingOrElseClear(OggettiFieldGridFunctionInusate, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, FieldStack).NewIfNothingOrElseClear(OggettiFieldReportValueStacksInusate, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionColonnaSezionanti_Orig, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionRigaSezionanti_Orig, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportRiga_Orig, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportColonna_Orig, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportCross, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiMisureReportGridFieldUsatiInReport, OggettiFieldReport)
    SubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportUsati, OggettiFieldReport)

    ' Palette trees hold unused fields, so only their keys go into the per-kind Inusate lists.
    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewDimensions.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      OggettiFieldReportDimensionsInusate.AddSeq(RF.KeyName)
    Next

    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewMeasures.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      OggettiFieldReportMeasuresInusate.AddSeq(RF.KeyName)
    Next

    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewGridFunctions.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      OggettiFieldGridFunctionInusate.AddSeq(RF.KeyName)
    Next

    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewValueStacks.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      OggettiFieldReportValueStacksInusate.AddSeq(RF.KeyName)
    Next

    ' Only dimensions can act as vertical sections; any other kind dropped here is returned to its
    ' palette list. A section dimension stores its node index in
    ' PosizioneAssolutaInGridPerBloccoCorrente.
    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewOggettiFieldReportVerticalSection.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      With RF
        Select Case .TipoReportField
          Case TipoReportField.Dimension
            .DisposizioneReportField = DisposizioneReportField.SezioneVerticale
            .PosizioneAssolutaInGridPerBloccoCorrente = TN.Index
            If Not OggettiFieldReportUsati.ContainsKey(.KeyName) Then
              OggettiFieldReportUsati.Add(.KeyName)
            End If
            OggettiFieldReportDimensionColonnaSezionanti_Orig.AddSeq(.KeyName)
          Case TipoReportField.Measure
            OggettiFieldReportMeasuresInusate.AddSeq(.KeyName)
          Case TipoReportField.GridFunction
            OggettiFieldGridFunctionInusate.AddSeq(.KeyName)
          Case TipoReportField.ValueStack
            OggettiFieldReportValueStacksInusate.AddSeq(.KeyName)
        End Select
      End With
    Next

    ' Same rules as the vertical section tree; dimensions are placed as SezioneOrizzontale and
    ' added to the Riga-side section list.
    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewOggettiFieldReportHorizontalSection.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      With RF
        Select Case .TipoReportField
          Case TipoReportField.Dimension
            .DisposizioneReportField = DisposizioneReportField.SezioneOrizzontale
            .PosizioneAssolutaInGridPerBloccoCorrente = TN.Index
            If Not OggettiFieldReportUsati.ContainsKey(.KeyName) Then
              OggettiFieldReportUsati.Add(.KeyName)
            End If
            OggettiFieldReportDimensionRigaSezionanti_Orig.AddSeq(.KeyName)
          Case TipoReportField.Measure
            OggettiFieldReportMeasuresInusate.AddSeq(.KeyName)
          Case TipoReportField.GridFunction
            OggettiFieldGridFunctionInusate.AddSeq(.KeyName)
          Case TipoReportField.ValueStack
            OggettiFieldReportValueStacksInusate.AddSeq(.KeyName)
        End Select
      End With
    Next

    ' Every Colonna field, whatever its kind, keeps its position in
    ' OggettiFieldReportColonna_Orig. Only value fields also go to
    ' OggettiMisureReportGridFieldUsatiInReport, and a stack is expanded there into its members.
    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewVariabiliColonne.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      With RF
        .DisposizioneReportField = DisposizioneReportField.Colonna
        If Not OggettiFieldReportUsati.ContainsKey(.KeyName) Then
          OggettiFieldReportUsati.Add(.KeyName)
        End If
        OggettiFieldReportColonna_Orig.AddSeq(.KeyName)
        RF.DisposizioneReportField = DisposizioneReportField.Colonna
        Select Case RF.TipoReportField
          Case TipoReportField.Dimension
          Case TipoReportField.Measure, TipoReportField.GridFunction
            If Not OggettiMisureReportGridFieldUsatiInReport.ContainsKey(RF.KeyName) Then
              OggettiMisureReportGridFieldUsatiInReport.AddSeq(RF.KeyName)
            End If
          Case TipoReportField.ValueStack
            ' The stack's own placement is set above; its members get Colonna placement here as
            ' well, so each value field knows its side.
            Dim FS As FieldStack = CType(RF, FieldStack)
            For Each RFS As ReportField In FS.OggettiFieldReport.OrderedSequence
              RFS.DisposizioneReportField = DisposizioneReportField.Colonna
              If Not OggettiMisureReportGridFieldUsatiInReport.ContainsKey(RFS.KeyName) Then
                OggettiMisureReportGridFieldUsatiInReport.AddSeq(RFS.KeyName)
              End If
            Next
        End Select
      End With
    Next

    ' Mirror of the Colonna loop for the Riga tree: placement Riga, order kept in
    ' OggettiFieldReportRiga_Orig, stacks expanded into their members.
    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewVariabiliRighe.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      With RF
        .DisposizioneReportField = DisposizioneReportField.Riga
        If Not OggettiFieldReportUsati.ContainsKey(.KeyName) Then
          OggettiFieldReportUsati.Add(.KeyName)
        End If
        OggettiFieldReportRiga_Orig.AddSeq(.KeyName)
        Select Case RF.TipoReportField
          Case TipoReportField.Dimension
          Case TipoReportField.Measure, TipoReportField.GridFunction
            If Not OggettiMisureReportGridFieldUsatiInReport.ContainsKey(RF.KeyName) Then
              OggettiMisureReportGridFieldUsatiInReport.AddSeq(RF.KeyName)
            End If
          Case TipoReportField.ValueStack
            Dim FS As FieldStack = CType(RF, FieldStack)
            For Each RFS As ReportField In FS.OggettiFieldReport.OrderedSequence
              RFS.DisposizioneReportField = DisposizioneReportField.Riga
              If Not OggettiMisureReportGridFieldUsatiInReport.ContainsKey(RFS.KeyName) Then
                OggettiMisureReportGridFieldUsatiInReport.AddSeq(RFS.KeyName)
              End If
            Next
        End Select
      End With
    Next

    ' Cross takes only value fields. A dimension found here is moved back to the dimension palette
    ' tree and replaced by a new measure on the same DB field; the measure is appended to the
    ' Cross tree and selected.
    For Each TN As TreeNode In ReportGridDesignerControl.TreeViewVariabiliCross.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      If Not OggettiFieldReportUsati.ContainsKey(RF.KeyName) Then
        OggettiFieldReportUsati.Add(RF.KeyName)
      End If
      Select Case RF.TipoReportField
        Case TipoReportField.Dimension
          With RF
            OggettiFieldReportDimensionsInusate.AddSeq(.KeyName)
            .RemoveTreeNode(ReportGridDesignerControl.TreeViewVariabiliCross)
            Dim NewTreeNodeDimension As New TreeNode(RF.UserName)
            ReportGridDesignerControl.TreeViewDimensions.Nodes.Add(NewTreeNodeDimension)
            .SetOnTreeNode(NewTreeNodeDimension, ReportGridDesignerControl.TreeViewDimensions)
          End With
          ' The replacement measure aggregates the dimension's column with the "Concatenate
          ' distinct trimmed" function and no digit separator. It gets one "Count All" total, and
          ' the user is told through an info message.
          Dim NewMeasure As New ReportFieldMeasure(Me.ReportGridVisual)
          With NewMeasure
            .TipoReportField = TipoReportField.Measure
            ' GeneraNuovoNome receives the existing keys and user names so that the new KeyName
            ' and UserName can avoid those already in use.
            .KeyName = Procedures_Application.GeneraNuovoNome("FM", OggettiFieldReport.DictionaryOfKeys(), True)
            .UserName = Procedures_Application.GeneraNuovoNome(RF.UserName, ListaCorrenteUserNamesOggetti().DictionaryOfKeys(), False)
            .HeaderName = RF.HeaderName
            .FunctionForAggregationKeyName = "Concatenate distinct trimmed"
            .DBFieldKeyName = CType(RF, ReportFieldDimension).DBFieldKeyName
            .UseDigitSeparator = False
            DictionaryXSequential(Of String, TotalForMeasure).NewIfNothingOrElseClear(.TotalForMeasures, StringComparer.InvariantCultureIgnoreCase)
            ' User names of any totals already on the measure, passed to GeneraNuovoNome so that
            ' the new total's name can avoid them.
            Dim UserNamesTotali As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
            For Each TFM As TotalForMeasure In .TotalForMeasures.ListaKey_Oggetti.Values
              UserNamesTotali.Add(TFM.UserName_TotalForMeasure, False)
            Next
            With .TotalForMeasures
              Dim NewTotal As New TotalForMeasure(NewMeasure)
              With NewTotal
                .FunctionForAggregationKeyName = "Count All"
                .KeyName_TotalForMeasure = Procedures_Application.GeneraNuovoNome("Tot_" & NewMeasure.UserName, NewMeasure.TotalForMeasures.DictionaryOfKeys(), True)
                .UserName_TotalForMeasure = Procedures_Application.GeneraNuovoNome("Total", UserNamesTotali, True)
                .TotalReportLabel_Measure = .FunctionForAggregationKeyName
              End With
              .AddSeq(NewTotal.KeyName_TotalForMeasure, NewTotal)
            End With
            .SetupNumericalFormatString()
            SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid).NewIfNothingOrElseClear(.GerarchiaSegnalatori, Me.ReportGridVisual.ReportGridPreferences.AlarmCollection)
            ' The measure must be in the master dictionary before the subset AddSeq calls below
            ' name its key.
            If Not OggettiFieldReport.ContainsKey(NewMeasure.KeyName) Then
              OggettiFieldReport.Add(.KeyName, NewMeasure)
            End If
            Dim NewTreeNodeMeasure As New TreeNode(.UserName)
            ReportGridDesignerControl.TreeViewVariabiliCross.Nodes.Add(NewTreeNodeMeasure)
            .SetOnTreeNode(NewTreeNodeMeasure, ReportGridDesignerControl.TreeViewVariabiliCross)
            MessagingSystem.StoreMultiLineInfoText("You have attempted to place a Dimension in the CROSS section." & vbCrLf &
                                                   "To ensure conceptual consistency we have replaced it with a new ""Measure""" & vbCrLf &
                                                   "which will output the (possibly multiple) string values of the field " & NewMeasure.DBFieldKeyName & vbCrLf &
                                                   "The aggregate function is a, more precisely, a ""concatenation of distinct values""" & vbCrLf &
                                                   "and the totalizing function defined is a ""count all""." & vbCrLf &
                                                   "In general you do not need to change these settings. They are however accessible through the measure dialog.")
            .DisposizioneReportField = DisposizioneReportField.Cross
            If Not OggettiMisureReportGridFieldUsatiInReport.ContainsKey(.KeyName) Then
              OggettiMisureReportGridFieldUsatiInReport.AddSeq(.KeyName)
            End If
            If Not OggettiFieldReportUsati.ContainsKey(.KeyName) Then
              OggettiFieldReportUsati.Add(.KeyName)
            End If
            If Not OggettiFieldReportCross.ContainsKey(.KeyName) Then
              OggettiFieldReportCross.AddSeq(.KeyName)
            End If
            ReportGridDesignerControl.TreeViewVariabiliCross.SelectedNode = NewTreeNodeMeasure
          End With
        ' Measures and grid functions stay in Cross as they are. The ContainsKey guards keep each
        ' key once per list, even when the same field reaches a list twice.
        Case TipoReportField.Measure, TipoReportField.GridFunction
          With RF
            .DisposizioneReportField = DisposizioneReportField.Cross
            If Not OggettiFieldReportUsati.ContainsKey(.KeyName) Then
              OggettiFieldReportUsati.Add(.KeyName)
            End If
            If Not OggettiFieldReportCross.ContainsKey(.KeyName) Then
              OggettiFieldReportCross.AddSeq(.KeyName)
            End If
          End With
          If Not OggettiMisureReportGridFieldUsatiInReport.ContainsKey(RF.KeyName) Then
            OggettiMisureReportGridFieldUsatiInReport.AddSeq(RF.KeyName)
          End If
        ' Only the stack's members enter the Cross and used-value lists; the stack key itself was
        ' added to OggettiFieldReportUsati before the Select.
        Case TipoReportField.ValueStack
          RF.DisposizioneReportField = DisposizioneReportField.Cross
          Dim FS As FieldStack = CType(RF, FieldStack)
          For Each RFS As ReportField In FS.OggettiFieldReport.OrderedSequence
            RFS.DisposizioneReportField = DisposizioneReportField.Cross
            If Not OggettiMisureReportGridFieldUsatiInReport.ContainsKey(RFS.KeyName) Then
              OggettiMisureReportGridFieldUsatiInReport.AddSeq(RFS.KeyName)
            End If
            If Not OggettiFieldReportUsati.ContainsKey(RFS.KeyName) Then
              OggettiFieldReportUsati.Add(RFS.KeyName)
            End If
            If Not OggettiFieldReportCross.ContainsKey(RFS.KeyName) Then
              OggettiFieldReportCross.AddSeq(RFS.KeyName)
            End If
          Next
      End Select
    Next
  End Sub

  ''' <summary>
  ''' Derives runtime data from the serialized placements and rebuilds every NonSerialized list:
  ''' field ordinals, exclusion sets, _Filter lists, the per-side hierarchies and value lists, and
  ''' at the end the drill lists. DBDataSource and every _Orig list must be non-Nothing.
  ''' </summary>
  Public Sub CreaRuntimeDaSerializzabili()
    ' Each dimension, measure and stack member gets FieldOrdinal, its index into a record array,
    ' looked up by DBFieldKeyName in the result's field list. Stack members are cast to
    ' ReportFieldMeasure, so a stack must hold measures only.
    For Each RF As ReportField In OggettiFieldReport.Values
      With RF
        Select Case .TipoReportField
          Case TipoReportField.Dimension
            Dim RFD As ReportFieldDimension = CType(RF, ReportFieldDimension)
            RFD.FieldOrdinal = Me.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Ordinali(RFD.DBFieldKeyName)
          Case TipoReportField.Measure
            Dim RFM As ReportFieldMeasure = CType(RF, ReportFieldMeasure)
            RFM.FieldOrdinal = Me.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Ordinali(RFM.DBFieldKeyName)
          Case TipoReportField.ValueStack
            Dim FS As FieldStack = CType(RF, FieldStack)
            For Each RFMS As ReportFieldMeasure In FS.OggettiFieldReport.OrderedSequence
              With RFMS
                .FieldOrdinal = Me.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Ordinali(.DBFieldKeyName)
              End With
            Next
          ' Spacing fields and grid functions read no column and need no ordinal. Any other kind
          ' raises a message box and the loop goes on.
          Case TipoReportField.Spacing, TipoReportField.GridFunction
          Case Else
            MsgBox("Unexpected event")
        End Select
      End With
    Next

    ' Exclusion sets collect dimensions flagged DimensionIsExcludedFromStratificators, one set per
    ' placement list.
    SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiDimensionsColonnaSezionantiExcludedFromStratificators, OggettiFieldReport)
    For Each RFD As ReportFieldDimension In OggettiFieldReportDimensionColonnaSezionanti_Orig.OrderedSequence
      If RFD.TipoReportField = TipoReportField.Dimension AndAlso RFD.DimensionIsExcludedFromStratificators Then
        OggettiDimensionsColonnaSezionantiExcludedFromStratificators.Add(RFD.KeyName)
      End If
    Next

    SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiDimensionsRigaSezionantiExcludedFromStratificators, OggettiFieldReport)
    For Each RFD As ReportFieldDimension In OggettiFieldReportDimensionRigaSezionanti_Orig.OrderedSequence
      If RFD.TipoReportField = TipoReportField.Dimension AndAlso RFD.DimensionIsExcludedFromStratificators Then
        OggettiDimensionsRigaSezionantiExcludedFromStratificators.Add(RFD.KeyName)
      End If
    Next

    ' The Colonna and Riga lists can mix kinds, so only entries of kind Dimension are cast and
    ' tested.
    SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiDimensionsColonnaExcludedFromStratificators, OggettiFieldReport)
    For Each RF As ReportField In OggettiFieldReportColonna_Orig.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        Dim RFD As ReportFieldDimension = CType(RF, ReportFieldDimension)
        If RFD.DimensionIsExcludedFromStratificators Then
          OggettiDimensionsColonnaExcludedFromStratificators.Add(RF.KeyName)
        End If
      End If
    Next

    SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiDimensionsRigaExcludedFromStratificators, OggettiFieldReport)
    For Each RF As ReportField In OggettiFieldReportRiga_Orig.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        Dim RFD As ReportFieldDimension = CType(RF, ReportFieldDimension)
        If RFD.DimensionIsExcludedFromStratificators Then
          OggettiDimensionsRigaExcludedFromStratificators.Add(RF.KeyName)
        End If
      End If
    Next

    ' Each filtered list keeps the _Orig order minus excluded keys. Example: Riga_Orig [FD1, FM1,
    ' FD2] with FD2 excluded gives Riga_Filter [FD1, FM1]. Non-dimensions are never excluded.
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionColonnaSezionanti_Filter, OggettiFieldReport)
    For Each RFD As ReportFieldDimension In OggettiFieldReportDimensionColonnaSezionanti_Orig.OrderedSequence
      If Not OggettiDimensionsColonnaSezionantiExcludedFromStratificators.ContainsKey(RFD.KeyName) Then
        OggettiFieldReportDimensionColonnaSezionanti_Filter.AddSeq(RFD.KeyName)
      End If
    Next

    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionRigaSezionanti_Filter, OggettiFieldReport)
    For Each RFD As ReportFieldDimension In OggettiFieldReportDimensionRigaSezionanti_Orig.OrderedSequence
      If Not OggettiDimensionsRigaSezionantiExcludedFromStratificators.ContainsKey(RFD.KeyName) Then
        OggettiFieldReportDimensionRigaSezionanti_Filter.AddSeq(RFD.KeyName)
      End If
    Next

    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportColonna_Filter, OggettiFieldReport)
    For Each RF As ReportField In OggettiFieldReportColonna_Orig.OrderedSequence
      If Not OggettiDimensionsColonnaExcludedFromStratificators.ContainsKey(RF.KeyName) Then
        OggettiFieldReportColonna_Filter.AddSeq(RF.KeyName)
      End If
    Next

    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportRiga_Filter, OggettiFieldReport)
    For Each RF As ReportField In OggettiFieldReportRiga_Orig.OrderedSequence
      If Not OggettiDimensionsRigaExcludedFromStratificators.ContainsKey(RF.KeyName) Then
        OggettiFieldReportRiga_Filter.AddSeq(RF.KeyName)
      End If
    Next

    ' The derived lists pass through NewIfNothingOrElseClear and are then filled in a fixed order:
    ' vertical sections, horizontal sections, Colonna, Riga, Cross. That order puts section
    ' dimensions ahead of plain dimensions in each side's hierarchy.
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionsRigaESezioniOrizzontali, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionsColonnaESezioniVerticali, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldMeasure).NewIfNothingOrElseClear(OggettiMisureCrossUsatiInReport, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportMeasuresValueStackGridFunction, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportMeasuresValueStackGridFunctionRiga, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportMeasuresValueStackGridFunctionColonna, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(OggettiFieldReportMeasuresValueStackGridFunctionCross, OggettiFieldReport)
    SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionConDatiFiltrati, OggettiFieldReport)
    SubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiFieldReportDimensionConDatiRaggruppati, OggettiFieldReport)

    ' Section dimensions enter their side's hierarchy first, and their filter and substitution
    ' state is collected as well.
    For Each RFD As ReportFieldDimension In OggettiFieldReportDimensionColonnaSezionanti_Filter.OrderedSequence
      With RFD
        If Not OggettiDimensionsColonnaExcludedFromStratificators.ContainsKey(.KeyName) Then
          OggettiFieldReportDimensionsColonnaESezioniVerticali.AddSeq(.KeyName)
        End If
        If .AtLeastOneFilterIsActive() AndAlso Not OggettiFieldReportDimensionConDatiFiltrati.ContainsKey(.KeyName) Then
          OggettiFieldReportDimensionConDatiFiltrati.Add(.KeyName)
        End If
        If .AtLeastOneSubstitutionIsActive() AndAlso Not OggettiFieldReportDimensionConDatiRaggruppati.ContainsKey(.KeyName) Then
          OggettiFieldReportDimensionConDatiRaggruppati.Add(.KeyName)
        End If
      End With
    Next

    For Each RFD As ReportFieldDimension In OggettiFieldReportDimensionRigaSezionanti_Filter.OrderedSequence
      With RFD
        If Not OggettiDimensionsRigaExcludedFromStratificators.ContainsKey(.KeyName) Then
          OggettiFieldReportDimensionsRigaESezioniOrizzontali.AddSeq(.KeyName)
        End If
        If .AtLeastOneFilterIsActive() AndAlso Not OggettiFieldReportDimensionConDatiFiltrati.ContainsKey(.KeyName) Then
          OggettiFieldReportDimensionConDatiFiltrati.Add(.KeyName)
        End If
        If .AtLeastOneSubstitutionIsActive() AndAlso Not OggettiFieldReportDimensionConDatiRaggruppati.ContainsKey(.KeyName) Then
          OggettiFieldReportDimensionConDatiRaggruppati.Add(.KeyName)
        End If
      End With
    Next

    ' Example: Colonna_Filter [FD1, FM1, FS1] appends FD1 to the Colonna hierarchy after any
    ' section dimensions. FM1 and then FS1 go to both the general value list and its Colonna list.
    For Each RF As ReportField In OggettiFieldReportColonna_Filter.OrderedSequence
      With RF
        Select Case RF.TipoReportField
          Case TipoReportField.Dimension
            Dim RFD As ReportFieldDimension = CType(RF, ReportFieldDimension)
            OggettiFieldReportDimensionsColonnaESezioniVerticali.AddSeq(.KeyName)
            If RFD.AtLeastOneFilterIsActive() AndAlso Not OggettiFieldReportDimensionConDatiFiltrati.ContainsKey(.KeyName) Then
              OggettiFieldReportDimensionConDatiFiltrati.Add(.KeyName)
            End If
            If RFD.AtLeastOneSubstitutionIsActive() Then
              If Not OggettiFieldReportDimensionConDatiRaggruppati.ContainsKey(.KeyName) Then
                OggettiFieldReportDimensionConDatiRaggruppati.Add(.KeyName)
              End If
            End If
          Case TipoReportField.Measure, TipoReportField.ValueStack, TipoReportField.GridFunction
            OggettiFieldReportMeasuresValueStackGridFunction.AddSeq(.KeyName)
            OggettiFieldReportMeasuresValueStackGridFunctionColonna.AddSeq(.KeyName)
        End Select
      End With
    Next

    For Each RF As ReportField In OggettiFieldReportRiga_Filter.OrderedSequence
      With RF
        Select Case RF.TipoReportField
          Case TipoReportField.Dimension
            Dim RFD As ReportFieldDimension = CType(RF, ReportFieldDimension)
            OggettiFieldReportDimensionsRigaESezioniOrizzontali.AddSeq(.KeyName)
            If RFD.AtLeastOneFilterIsActive() AndAlso Not OggettiFieldReportDimensionConDatiFiltrati.ContainsKey(.KeyName) Then
              OggettiFieldReportDimensionConDatiFiltrati.Add(.KeyName)
            End If
            If RFD.AtLeastOneSubstitutionIsActive() Then
              If Not OggettiFieldReportDimensionConDatiRaggruppati.ContainsKey(.KeyName) Then
                OggettiFieldReportDimensionConDatiRaggruppati.Add(.KeyName)
              End If
            End If
          Case TipoReportField.Measure, TipoReportField.ValueStack, TipoReportField.GridFunction
            OggettiFieldReportMeasuresValueStackGridFunction.AddSeq(.KeyName)
            OggettiFieldReportMeasuresValueStackGridFunctionRiga.AddSeq(.KeyName)
        End Select
      End With
    Next

    ' Cross fields feed only the value lists. Dimensions are skipped, and
    ' AcquisisciSerializzabiliDaInterfaccia replaces a Cross dimension with a measure anyway.
    For Each RF As ReportField In OggettiFieldReportCross.OrderedSequence
      Select Case RF.TipoReportField
        Case TipoReportField.Dimension
        Case TipoReportField.Measure, TipoReportField.ValueStack, TipoReportField.GridFunction
          OggettiFieldReportMeasuresValueStackGridFunction.AddSeq(RF.KeyName)
          OggettiFieldReportMeasuresValueStackGridFunctionCross.AddSeq(RF.KeyName)
      End Select
    Next

    ' The drill lists depend on the _Orig and _Filter lists that are now current.
    CreaListeCombinatePerDrill()
  End Sub

  ''' <summary>
  ''' Builds each side's dimension lists for drilling, with section dimensions first and then
  ''' Colonna or Riga dimensions: _Orig feeds _All and _Filter feeds _NotExludedOnly. The sources
  ''' are read through ReportGridVisual.ReportGridEngine, so the visual must be set and its engine's
  ''' lists built.
  ''' </summary>
  Public Sub CreaListeCombinatePerDrill()
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiDimensionsColonnaOSezioneVerticale_All, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiDimensionsRigaOSezioneOrizzontale_All, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiDimensionsColonnaOSezioneVerticale_NotExludedOnly, OggettiFieldReport)
    SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension).NewIfNothingOrElseClear(OggettiDimensionsRigaOSezioneOrizzontale_NotExludedOnly, OggettiFieldReport)

    ' Example: vertical sections [FD3] and Colonna_Orig [FD1, FM1] give the Colonna-side _All list
    ' [FD3, FD1]; measures and other kinds are skipped.
    For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionColonnaSezionanti_Orig.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        OggettiDimensionsColonnaOSezioneVerticale_All.AddSeq(RF.KeyName)
      End If
    Next
    For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportColonna_Orig.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        OggettiDimensionsColonnaOSezioneVerticale_All.AddSeq(RF.KeyName)
      End If
    Next
    For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionRigaSezionanti_Orig.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        OggettiDimensionsRigaOSezioneOrizzontale_All.AddSeq(RF.KeyName)
      End If
    Next
    For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportRiga_Orig.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        OggettiDimensionsRigaOSezioneOrizzontale_All.AddSeq(RF.KeyName)
      End If
    Next

    For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionColonnaSezionanti_Filter.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        OggettiDimensionsColonnaOSezioneVerticale_NotExludedOnly.AddSeq(RF.KeyName)
      End If
    Next
    For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportColonna_Filter.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        OggettiDimensionsColonnaOSezioneVerticale_NotExludedOnly.AddSeq(RF.KeyName)
      End If
    Next
    For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionRigaSezionanti_Filter.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        OggettiDimensionsRigaOSezioneOrizzontale_NotExludedOnly.AddSeq(RF.KeyName)
      End If
    Next
    For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportRiga_Filter.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        OggettiDimensionsRigaOSezioneOrizzontale_NotExludedOnly.AddSeq(RF.KeyName)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Prepares aggregation for one measure and its totals. A measure asking for a user function
  ''' without one ends the run with an exception. A total in the same state only stores an error
  ''' message and the loop moves on to the next total.
  ''' </summary>
  Public Sub ImpostaFunzioneAggregazione(MessagingSystem As MessagingSystem, ReportMeasure As ReportFieldMeasure)
    With ReportMeasure
      If .UseUserFunction Then
        If .FunctionForAggregation_UserDefined Is Nothing Then
          Throw New Exception("User aggregated function not defined on " & .UserName)
        End If
        With .FunctionForAggregation_UserDefined
          .CompileFunctionForAggregationIfNecessary(MessagingSystem)
        End With
      End If
      ' Totals are handled in their sequence order; a total's user function is compiled through
      ' the same call as the measure's.
      For Each TFM As TotalForMeasure In .TotalForMeasures.OrderedSequence
        With TFM
          If .UseUserFunction Then
            If .FunctionForAggregation_UserDefined Is Nothing Then
              MessagingSystem.StoreMultilineErrorText("Error: User function not defined on Total for measure """ & TFM.ReportFieldMeasure.UserName & """")
            Else
              With .FunctionForAggregation_UserDefined
                .CompileFunctionForAggregationIfNecessary(MessagingSystem)
              End With
            End If
          End If
        End With
      Next
    End With
  End Sub

  ''' <summary>
  ''' Per-regeneration setup: user-name associations, comparator hookup and aggregation for every
  ''' placed field, then the layout flags. It reads the _Filter and value lists, so
  ''' CreaRuntimeDaSerializzabili must have run first.
  ''' </summary>
  Public Sub ImpostazioneInizialeReportFields(MessagingSystem As MessagingSystem)
    Me.ReportGridVisual.GeneraAssociazioneUserNameKeyNameOggettiFieldReport()
    For Each KeyName As String In OggettiFieldReportUsati.Keys
      Dim RF As ReportField = OggettiFieldReportUsati.ValueFromKey(KeyName)
      With RF
        .AggancioComparatore()
        Select Case RF.TipoReportField
          Case TipoReportField.Measure
            Dim RFM As ReportFieldMeasure = CType(RF, ReportFieldMeasure)
            ImpostaFunzioneAggregazione(MessagingSystem, RFM)
          ' A stack is prepared through its members, each treated as a measure.
          Case TipoReportField.ValueStack
            Dim FS As FieldStack = CType(RF, FieldStack)
            For Each RFMS As ReportFieldMeasure In FS.OggettiFieldReport.OrderedSequence
              ImpostaFunzioneAggregazione(MessagingSystem, RFMS)
            Next
          Case TipoReportField.Dimension
          Case TipoReportField.Spacing
          Case TipoReportField.GridFunction
        End Select
      End With
    Next

    ' Only the first subdividing Colonna dimension counts. Its RepeatReportgridHeader decides
    ' PrimaDimensioneNonHaRichiestoHeaders, and Exit For skips any later ones.
    ContieneOggettiFieldReportDimensionColonnaInterrompenti = False
    PrimaDimensioneNonHaRichiestoHeaders = False
    For Each RF As ReportField In OggettiFieldReportColonna_Filter.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        Dim RFD As ReportFieldDimension = CType(RF, ReportFieldDimension)
        If RFD.SubdivideIntoBlocksByDistinctValues Then
          ContieneOggettiFieldReportDimensionColonnaInterrompenti = True
          If Not RFD.RepeatReportgridHeader Then
            PrimaDimensioneNonHaRichiestoHeaders = True
          End If
          Exit For
        End If
      End If
    Next

    ' PrimaDimensioneNonHaRichiestoHeaders is reset only once, before the Colonna loop, so this
    ' Riga loop can turn it on but never back off.
    ContieneOggettiFieldReportDimensionRigaInterrompenti = False
    For Each RF As ReportField In OggettiFieldReportRiga_Filter.OrderedSequence
      If RF.TipoReportField = TipoReportField.Dimension Then
        Dim RFD As ReportFieldDimension = CType(RF, ReportFieldDimension)
        If RFD.SubdivideIntoBlocksByDistinctValues Then
          ContieneOggettiFieldReportDimensionRigaInterrompenti = True
          If Not RFD.RepeatReportgridHeader Then
            PrimaDimensioneNonHaRichiestoHeaders = True
          End If
          Exit For
        End If
      End If
    Next

    ' Cross values count toward both sides. Example: no Colonna values and two Cross values give 0
    ' + 2 > 0, so ContieneMeasuresColonna, ContieneMeasuresRiga and ContieneMeasuresCross all
    ' become True.
    ContieneMeasuresColonna = OggettiFieldReportMeasuresValueStackGridFunctionColonna.OrderedSequence.Count + OggettiFieldReportMeasuresValueStackGridFunctionCross.OrderedSequence.Count > 0
    ContieneMeasuresRiga = OggettiFieldReportMeasuresValueStackGridFunctionRiga.OrderedSequence.Count + OggettiFieldReportMeasuresValueStackGridFunctionCross.OrderedSequence.Count > 0
    ContieneMeasuresCross = OggettiFieldReportMeasuresValueStackGridFunctionCross.OrderedSequence.Count > 0

    ' A side counts as split when it has a subdividing dimension or at least one filtered section
    ' dimension. With neither, it stays False.
    Me.ContieneOggettiFieldReportDimensionColonnaInterrompentiOSezionanti = ContieneOggettiFieldReportDimensionColonnaInterrompenti OrElse OggettiFieldReportDimensionColonnaSezionanti_Filter.OrderedSequence.Count > 0
    Me.ContieneOggettiFieldReportDimensionRigaInterrompentiOSezionanti = ContieneOggettiFieldReportDimensionRigaInterrompenti OrElse OggettiFieldReportDimensionRigaSezionanti_Filter.OrderedSequence.Count > 0
  End Sub

  ''' <summary>
  ''' Cuts each side's dimension hierarchy into stratifying combinations. Dimensions build up in one
  ''' combination until a dimension that subdivides into blocks, or is a section, closes it. Needs
  ''' the hierarchy lists from CreaRuntimeDaSerializzabili.
  ''' </summary>
  Public Sub GeneraSequenzaDiCombinazioniStratificanti(MessagingSystem As MessagingSystem)
    CombinazioniStratificantiOggettiColonnaOSezioneVerticale = New List(Of DimensionCombination)
    CombinazioneFinalePerBlocchiRiga = Nothing
    Dim CombinazioneRiga As DimensionCombination
    Dim CombinazioneColonna As New DimensionCombination(MessagingSystem, Me.ReportGridVisual)
    ' Example on the Colonna side, with A plain, B subdividing and C plain and last: A and B form
    ' the first combination, closed at B. C starts a new one and, being last, becomes
    ' CombinazioneFinalePerBlocchiRiga. The result is list [[A, B]] and trailing combination [C],
    ' and [C] is not itself in the list.
    For Each RFD As ReportFieldDimension In OggettiFieldReportDimensionsColonnaESezioniVerticali.OrderedSequence
      With RFD
        CombinazioneColonna.DimensionHierarchy.AddSeq(.KeyName)
        If .SubdivideIntoBlocksByDistinctValues OrElse .DisposizioneReportField = DisposizioneReportField.SezioneVerticale Then
          CombinazioniStratificantiOggettiColonnaOSezioneVerticale.Add(CombinazioneColonna)
          CombinazioneColonna = New DimensionCombination(MessagingSystem, Me.ReportGridVisual)
        Else
          With OggettiFieldReportDimensionsColonnaESezioniVerticali
            ' The reference test against the last entry means only the side's final dimension can
            ' set the trailing combination, and only when it does not close a combination itself.
            If RFD Is .OrderedSequence(.OrderedSequence.Count - 1) Then
              CombinazioneFinalePerBlocchiRiga = CombinazioneColonna
            End If
          End With
        End If
      End With
    Next
    ' Holds every column dimension in hierarchy order, whether it closes a group or not. It keys
    ' the identifiers of row spacing and vertical section header cells.
    DimensionCombinationTotaleDiOggettiColonna = New DimensionCombination(MessagingSystem, Me.ReportGridVisual)
    For Each RF As ReportField In OggettiFieldReportDimensionsColonnaESezioniVerticali.OrderedSequence
      DimensionCombinationTotaleDiOggettiColonna.DimensionHierarchy.AddSeq(RF.KeyName)
    Next
    ' An empty side gets a single Nothing entry so the recursion still has one step for that side.
    ' A block that reaches Nothing on both sides becomes a leaf.
    If CombinazioniStratificantiOggettiColonnaOSezioneVerticale.Count = 0 Then
      CombinazioniStratificantiOggettiColonnaOSezioneVerticale.Add(Nothing)
    End If
    ' When the last dimension closed a combination, or the side has none, the trailing combination
    ' falls back to the first list entry, which is Nothing for an empty side. Example: A plain
    ' with B subdividing and last gives list [[A, B]] and trailing [A, B].
    If CombinazioneFinalePerBlocchiRiga Is Nothing AndAlso CombinazioniStratificantiOggettiColonnaOSezioneVerticale.Count > 0 Then
      CombinazioneFinalePerBlocchiRiga = CombinazioniStratificantiOggettiColonnaOSezioneVerticale(0)
    End If

    ' The Riga side follows the same rules; its trailing combination goes to
    ' CombinazioneFinalePerBlocchiColonna.
    CombinazioniStratificantiOggettiRigaOSezioneOrizzontale = New List(Of DimensionCombination)
    CombinazioneFinalePerBlocchiColonna = Nothing
    CombinazioneRiga = New DimensionCombination(MessagingSystem, Me.ReportGridVisual)
    For Each RFD As ReportFieldDimension In OggettiFieldReportDimensionsRigaESezioniOrizzontali.OrderedSequence
      With RFD
        CombinazioneRiga.DimensionHierarchy.AddSeq(.KeyName)
        If .SubdivideIntoBlocksByDistinctValues OrElse .DisposizioneReportField = DisposizioneReportField.SezioneOrizzontale Then
          CombinazioniStratificantiOggettiRigaOSezioneOrizzontale.Add(CombinazioneRiga)
          CombinazioneRiga = New DimensionCombination(MessagingSystem, Me.ReportGridVisual)
        Else
          With OggettiFieldReportDimensionsRigaESezioniOrizzontali
            If RFD Is .OrderedSequence(.OrderedSequence.Count - 1) Then
              CombinazioneFinalePerBlocchiColonna = CombinazioneRiga
            End If
          End With
        End If
      End With
    Next
    ' Holds every row dimension in hierarchy order. It keys the identifiers of horizontal section
    ' header and column spacing cells.
    DimensionCombinationTotaleDiOggettiRiga = New DimensionCombination(MessagingSystem, Me.ReportGridVisual)
    For Each RF As ReportField In OggettiFieldReportDimensionsRigaESezioniOrizzontali.OrderedSequence
      DimensionCombinationTotaleDiOggettiRiga.DimensionHierarchy.AddSeq(RF.KeyName)
    Next
    If CombinazioniStratificantiOggettiRigaOSezioneOrizzontale.Count = 0 Then
      CombinazioniStratificantiOggettiRigaOSezioneOrizzontale.Add(Nothing)
    End If
    If CombinazioneFinalePerBlocchiColonna Is Nothing AndAlso CombinazioniStratificantiOggettiRigaOSezioneOrizzontale.Count > 0 Then
      CombinazioneFinalePerBlocchiColonna = CombinazioniStratificantiOggettiRigaOSezioneOrizzontale(0)
    End If
  End Sub

  ''' <summary>
  ''' Emits every cell of one final block into the ByRef collections in this order: positions, data
  ''' cells, section headers, block headers, total rows, total columns, cross-cross totals. The
  ''' total lists and header stacks on LayoutBlocco must already be built by the
  ''' GeneraListaBlocchiTotali and GeneraStackBlocchiHeaders methods.
  ''' </summary>
  Public Sub RenderingBloccoFinale(MessagingSystem As MessagingSystem,
                                   ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell),
                                   ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport),
                                   ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport),
                                   ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport),
                                   ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport),
                                   ByRef NewBlockIdentifiersRigaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport),
                                   ByRef NewBlockIdentifiersColonnaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport),
                                   ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport),
                                   ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport),
                                   BloccoFinale As BloccoReport)
    Dim ContatoreColonneTotali, ContatoreRigheTotali, ContatoreBlocchiCrossCross As Integer
    Dim KeysTotalizzateRiga, KeysTotalizzateColonna As Dictionary(Of String, Boolean)
    With BloccoFinale
      ' Absolute positions come first because cell creation and every header and total call below
      ' place cells from them.
      .LayoutBlocco.CalcoloPosizioniAssoluteOggetti(MessagingSystem)
      .LayoutBlocco.CreaNodiBloccoDBFieldECreaCelle(MessagingSystem, NewSetOfCells, NewBlockIdentifiersRiga, NewBlockIdentifiersColonna)
      If .LayoutBlocco.HaHeaderSezioniVerticali Then
        InserisciHeadersSezioniVerticali(MessagingSystem, BloccoFinale, NewSetOfCells, NewBlockIdentifiersRigaPerHeaders_SectionsVert, NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz)
      End If
      If .LayoutBlocco.HaHeaderSezioniOrizzontali Then
        InserisciHeadersSezioniOrizzontali(MessagingSystem, BloccoFinale, NewSetOfCells, NewBlockIdentifiersRigaPerHeaders_SectionsVert, NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz)
      End If
      If .LayoutBlocco.PossiedeHeaderDiBlocco Then
        .LayoutBlocco.InserisciHeadersDiBlocco(NewSetOfCells, NewBlockIdentifiersRigaPerHeaders, NewBlockIdentifiersColonnaPerHeaders, NewBlockIdentifiersRigaPerHeaders_SectionsVert, NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz)
      End If

      ' Total rows are deduplicated by the last field of each listed block's parent combination on
      ' the Colonna side, and the root is always emitted. Example: list [F, P, Root] where the
      ' parents of F and P end on the same field emits rows for F and Root only, numbered 0 and 1.
      KeysTotalizzateColonna = New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
      ContatoreRigheTotali = 0
      For Each BloccoTotale As BloccoReport In BloccoFinale.LayoutBlocco.ListaBlocchiTotaliPerOggettiFieldReportDimensionColonna
        If BloccoTotale Is Me.BloccoRoot Then
          BloccoFinale.LayoutBlocco.AggiungiRigheTOTALIVerticaliECross(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, BloccoTotale, ContatoreRigheTotali)
          ContatoreRigheTotali += 1
        Else
          Dim UltimoField As ReportField = BloccoTotale.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField()
          If UltimoField IsNot Nothing AndAlso Not KeysTotalizzateColonna.ContainsKey(UltimoField.KeyName) Then
            BloccoFinale.LayoutBlocco.AggiungiRigheTOTALIVerticaliECross(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, BloccoTotale, ContatoreRigheTotali)
            ContatoreRigheTotali += 1
            KeysTotalizzateColonna.Add(UltimoField.KeyName, False)
          End If
        End If
      Next

      KeysTotalizzateRiga = New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
      ContatoreColonneTotali = 0
      ' Total columns use the same deduplication, keyed on the Riga-side combination of each
      ' listed block's parent.
      For Each BloccoTotale As BloccoReport In BloccoFinale.LayoutBlocco.ListaBlocchiTotaliPerOggettiFieldReportDimensionRiga
        If BloccoTotale Is Me.BloccoRoot Then
          BloccoFinale.LayoutBlocco.AggiungiColonneTOTALIOrizzontaliECross(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, BloccoTotale, ContatoreColonneTotali)
          ContatoreRigheTotali += 1
        Else
          Dim UltimoField As ReportField = BloccoTotale.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField()
          If UltimoField IsNot Nothing AndAlso Not KeysTotalizzateRiga.ContainsKey(UltimoField.KeyName) Then
            BloccoFinale.LayoutBlocco.AggiungiColonneTOTALIOrizzontaliECross(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, BloccoTotale, ContatoreColonneTotali)
            ContatoreColonneTotali += 1
            KeysTotalizzateRiga.Add(UltimoField.KeyName, False)
          End If
        End If
      Next

      ' Cross-cross totals are not deduplicated; each listed block gets one, numbered from 0 in
      ' list order.
      ContatoreBlocchiCrossCross = 0
      For Each BloccoTotale As BloccoReport In BloccoFinale.LayoutBlocco.ListaBlocchiTotaliCrossCross
        BloccoFinale.LayoutBlocco.AggiungiBloccoTOTALICrosCross(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, BloccoTotale, ContatoreBlocchiCrossCross)
        ContatoreBlocchiCrossCross += 1
      Next
    End With
  End Sub

  ''' <summary>
  ''' Lists the blocks whose totals follow this final block, innermost first. It starts with the
  ''' block itself and climbs while IsUltimoBloccoChildRiga holds for the current block's
  ''' BloccoChildRiga, adding that block's parent each time. Example: with F last under P and P last
  ''' under Root it gives [F, P, Root]; if F is not last, only [F]. The list is empty without
  ''' Colonna-side values.
  ''' </summary>
  Public Sub GeneraListaBlocchiTotaliRiga(BloccoFinale As BloccoReport)
    Dim BloccoCorrente, BloccoParent As BloccoReport
    With BloccoFinale
      .LayoutBlocco.ListaBlocchiTotaliPerOggettiFieldReportDimensionColonna = New List(Of BloccoReport)
      If Not ContieneMeasuresColonna Then Exit Sub
      .LayoutBlocco.ListaBlocchiTotaliPerOggettiFieldReportDimensionColonna.Add(BloccoFinale)
      If BloccoFinale Is Me.BloccoRoot Then Exit Sub
      ' When the parent has no dimensions on this side, only the block itself is totalled.
      If BloccoFinale.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.DimensionHierarchy.OrderedSequence.Count = 0 Then Exit Sub
      If BloccoFinale IsNot Me.BloccoRoot AndAlso .BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField() IsNot Nothing AndAlso .BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField().DisposizioneReportField = DisposizioneReportField.SezioneOrizzontale Then
        .LayoutBlocco.SegueNuovaSezioneOrizzontale = True
      End If
      BloccoCorrente = BloccoFinale
      ' The root is its own BloccoChildRiga, so the climb ends there at the latest.
      Do Until BloccoCorrente Is Me.BloccoRoot
        If Not BloccoCorrente.BloccoChildRiga.IsUltimoBloccoChildRiga() Then Exit Do
        .LayoutBlocco.ListaBlocchiTotaliPerOggettiFieldReportDimensionColonna.Add(BloccoCorrente.BloccoReportParent)
        BloccoParent = BloccoCorrente.BloccoReportParent
        If BloccoParent.BloccoReportParent IsNot Nothing AndAlso BloccoParent.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField() IsNot Nothing AndAlso BloccoParent IsNot Me.BloccoRoot AndAlso BloccoParent.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField().DisposizioneReportField = DisposizioneReportField.SezioneOrizzontale Then
          .LayoutBlocco.SegueNuovaSezioneVerticale = True
        End If
        BloccoCorrente = BloccoParent
      Loop
    End With
  End Sub

  ''' <summary>
  ''' Counterpart of GeneraListaBlocchiTotaliRiga: the climb follows BloccoChildColonna and
  ''' IsUltimoBloccoChildColonna, and the whole list is gated by ContieneMeasuresRiga.
  ''' </summary>
  Public Sub GeneraListaBlocchiTotaliColonna(BloccoFinale As BloccoReport)
    Dim BloccoCorrente, BloccoParent As BloccoReport
    With BloccoFinale
      .LayoutBlocco.ListaBlocchiTotaliPerOggettiFieldReportDimensionRiga = New List(Of BloccoReport)
      If Not ContieneMeasuresRiga Then Exit Sub
      .LayoutBlocco.ListaBlocchiTotaliPerOggettiFieldReportDimensionRiga.Add(BloccoFinale)
      If BloccoFinale Is Me.BloccoRoot Then Exit Sub
      If .BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.DimensionHierarchy.OrderedSequence.Count = 0 Then Exit Sub
      If BloccoFinale IsNot Me.BloccoRoot AndAlso .BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField() IsNot Nothing AndAlso .BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField().DisposizioneReportField = DisposizioneReportField.SezioneVerticale Then
        .LayoutBlocco.SegueNuovaSezioneOrizzontale = True
      End If
      BloccoCorrente = BloccoFinale
      Do Until BloccoCorrente Is Me.BloccoRoot
        If Not BloccoCorrente.BloccoChildColonna.IsUltimoBloccoChildColonna() Then Exit Do
        .LayoutBlocco.ListaBlocchiTotaliPerOggettiFieldReportDimensionRiga.Add(BloccoCorrente.BloccoReportParent)
        BloccoParent = BloccoCorrente.BloccoReportParent
        If BloccoParent.BloccoReportParent IsNot Nothing AndAlso BloccoParent.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField() IsNot Nothing AndAlso BloccoParent IsNot Me.BloccoRoot AndAlso BloccoParent.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField().DisposizioneReportField = DisposizioneReportField.SezioneVerticale Then
          .LayoutBlocco.SegueNuovaSezioneVerticale = True
        End If
        BloccoCorrente = BloccoParent
      Loop
    End With
  End Sub

  ''' <summary>
  ''' Cross-cross totals: the block itself, then each parent while the current block is the last
  ''' child on both axes. With no subdividing or section dimension on either side, only the block
  ''' itself is listed.
  ''' </summary>
  Public Sub GeneraListaBlocchiTotaliCrossCross(BloccoFinale As BloccoReport)
    Dim BloccoCorrente As BloccoReport
    With BloccoFinale
      .LayoutBlocco.ListaBlocchiTotaliCrossCross = New List(Of BloccoReport)
      If Not ContieneMeasuresCross Then Exit Sub
      .LayoutBlocco.ListaBlocchiTotaliCrossCross.Add(BloccoFinale)
      If Not ContieneOggettiFieldReportDimensionRigaInterrompentiOSezionanti AndAlso Not ContieneOggettiFieldReportDimensionColonnaInterrompentiOSezionanti Then Exit Sub
      BloccoCorrente = BloccoFinale
      Do Until BloccoCorrente Is Me.BloccoRoot
        If BloccoCorrente Is Me.BloccoRoot OrElse Not BloccoCorrente.BloccoChildRiga.IsUltimoBloccoChildRiga() OrElse Not BloccoCorrente.BloccoChildColonna.IsUltimoBloccoChildColonna() Then Exit Do
        .LayoutBlocco.ListaBlocchiTotaliCrossCross.Add(BloccoCorrente.BloccoReportParent)
        BloccoCorrente = BloccoCorrente.BloccoReportParent
      Loop
    End With
  End Sub

  ''' <summary>
  ''' Walks from the final block towards the root, collecting the blocks that head vertical sections
  ''' and flagging whether the block needs block headers. A section level pushes the current block's
  ''' BloccoChildRiga, and the walk stops after a level where that child is not the first, so outer
  ''' sections are headed only from the block that opens them.
  ''' </summary>
  Public Sub GeneraStackBlocchiHeadersSezioniVerticali(BloccoFinale As BloccoReport)
    Dim BloccoCorrente As BloccoReport
    With BloccoFinale
      .LayoutBlocco.StackBlocchiHeadersSezioniVerticali = New Stack(Of BloccoReport)
      BloccoCorrente = BloccoFinale
      Do While BloccoCorrente.BloccoReportParent IsNot Nothing
        If BloccoCorrente.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField() IsNot Nothing Then
          ' A subdividing dimension that repeats the grid header asks for block headers even when
          ' no section is involved.
          If BloccoCorrente.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField().SubdivideIntoBlocksByDistinctValues AndAlso BloccoCorrente.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField().RepeatReportgridHeader Then
            .LayoutBlocco.PossiedeHeaderDiBlocco = True
          End If
          If BloccoCorrente.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField().DisposizioneReportField = DisposizioneReportField.SezioneVerticale Then
            .LayoutBlocco.PossiedeHeaderDiBlocco = True
            If .LayoutBlocco.StackBlocchiHeadersSezioniVerticali.Count = 0 Then
              .LayoutBlocco.StackBlocchiHeadersSezioniVerticali.Push(BloccoCorrente.BloccoChildRiga)
              .LayoutBlocco.HaHeaderSezioniVerticali = True
              If Not BloccoCorrente.BloccoChildRiga.IsPrimoBloccoChildRiga() Then Exit Do
            Else
              .LayoutBlocco.StackBlocchiHeadersSezioniVerticali.Push(BloccoCorrente.BloccoChildRiga)
              .LayoutBlocco.HaHeaderSezioniVerticali = True
              If Not BloccoCorrente.BloccoChildRiga.IsPrimoBloccoChildRiga() Then Exit Do
            End If
          End If
          ' A subdividing level also ends the walk when the current block's child is not the first
          ' of its parent.
          If BloccoCorrente.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField().SubdivideIntoBlocksByDistinctValues AndAlso Not BloccoCorrente.BloccoChildRiga.IsPrimoBloccoChildRiga() Then
            Exit Do
          End If
        End If
        BloccoCorrente = BloccoCorrente.BloccoReportParent
      Loop
    End With
  End Sub

  ''' <summary>
  ''' The same walk for horizontal sections, following BloccoChildColonna and the Riga-side
  ''' combinations.
  ''' </summary>
  Public Sub GeneraStackBlocchiHeadersSezioniOrizzontali(BloccoFinale As BloccoReport)
    Dim BloccoCorrente As BloccoReport
    With BloccoFinale
      .LayoutBlocco.StackBlocchiHeadersSezioniOrizzontali = New Stack(Of BloccoReport)
      BloccoCorrente = BloccoFinale
      Do While BloccoCorrente.BloccoReportParent IsNot Nothing
        If BloccoCorrente.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField() IsNot Nothing Then
          If BloccoCorrente.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField().SubdivideIntoBlocksByDistinctValues AndAlso BloccoCorrente.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField().RepeatReportgridHeader Then
            .LayoutBlocco.PossiedeHeaderDiBlocco = True
          End If
          If BloccoCorrente.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField().DisposizioneReportField = DisposizioneReportField.SezioneOrizzontale Then
            .LayoutBlocco.PossiedeHeaderDiBlocco = True
            If .LayoutBlocco.StackBlocchiHeadersSezioniOrizzontali.Count = 0 Then
              .LayoutBlocco.StackBlocchiHeadersSezioniOrizzontali.Push(BloccoCorrente.BloccoChildColonna)
              .LayoutBlocco.HaHeaderSezioniOrizzontali = True
              If Not BloccoCorrente.BloccoChildColonna.IsPrimoBloccoChildColonna() Then Exit Do
            Else
              .LayoutBlocco.StackBlocchiHeadersSezioniOrizzontali.Push(BloccoCorrente.BloccoChildColonna)
              .LayoutBlocco.HaHeaderSezioniOrizzontali = True
              If Not BloccoCorrente.BloccoChildColonna.IsPrimoBloccoChildColonna() Then Exit Do
            End If
          End If
          If BloccoCorrente.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField().SubdivideIntoBlocksByDistinctValues AndAlso Not BloccoCorrente.BloccoChildColonna.IsPrimoBloccoChildColonna() Then
            Exit Do
          End If
        End If
        BloccoCorrente = BloccoCorrente.BloccoReportParent
      Loop
    End With
  End Sub

  ''' <summary>
  ''' Adds one header cell per section level. A Stack enumerates in pop order, so the block pushed
  ''' last, the one found highest in the tree, gets level 0 and lower levels follow. Example: two
  ''' section levels put headers at the base row and at base row + 1. A field key that already has a
  ''' header is skipped without using up a level.
  ''' </summary>
  Private Sub InserisciHeadersSezioniVerticali(MessagingSystem As MessagingSystem, BloccoFinale As BloccoReport, ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport), ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport))
    Dim LivelloHeaders As Integer = 0
    Dim KeysInserite As New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
    For Each BloccoContenitore As BloccoReport In BloccoFinale.LayoutBlocco.StackBlocchiHeadersSezioniVerticali
      If Not KeysInserite.ContainsKey(BloccoContenitore.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField().KeyName) Then
        AggiungiBloccoHeaderSezioniVert(MessagingSystem, BloccoFinale, BloccoContenitore, LivelloHeaders, NewSetOfCells, NewBlockIdentifiersRigaPerHeaders_SectionsVert, NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz)
        LivelloHeaders += 1
        KeysInserite.Add(BloccoContenitore.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField().KeyName, False)
      End If
    Next
  End Sub

  ''' <summary>
  ''' The same for horizontal sections; levels move the column instead of the row.
  ''' </summary>
  Private Sub InserisciHeadersSezioniOrizzontali(MessagingSystem As MessagingSystem, BloccoFinale As BloccoReport, ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport), ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport))
    Dim LivelloHeaders As Integer = 0
    Dim KeysInserite As New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
    For Each BloccoContenitore As BloccoReport In BloccoFinale.LayoutBlocco.StackBlocchiHeadersSezioniOrizzontali
      If Not KeysInserite.ContainsKey(BloccoContenitore.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField().KeyName) Then
        AggiungiBloccoHeaderSezioniHoriz(MessagingSystem, BloccoFinale, BloccoContenitore, LivelloHeaders, NewSetOfCells, NewBlockIdentifiersRigaPerHeaders_SectionsVert, NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz)
        LivelloHeaders += 1
        KeysInserite.Add(BloccoContenitore.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField().KeyName, False)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Builds a horizontal section header cell at base column + LivelloHeaders, with its value taken
  ''' from the container block's first record. It is keyed by a BlockIdentifier over all Riga-side
  ''' dimensions. If the sorted list already holds an equal identifier, the cell takes that existing
  ''' key object so equal headers share one; otherwise the new key is added with a Nothing block.
  ''' </summary>
  Private Sub AggiungiBloccoHeaderSezioniHoriz(MessagingSystem As MessagingSystem, BloccoFinale As BloccoReport, BloccoContenitore As BloccoReport, LivelloHeaders As Integer, ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport), ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport))
    Dim NewCell As New Cell
    Dim Indice As Integer
    With NewCell
      .ReportGridVisual = Me.ReportGridVisual
      ' The field shown is the last one of the container's parent combination, the dimension that
      ' defines the section.
      .ReportField = BloccoContenitore.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField()
      .CellRole = CellRole.HeaderSectionHoriz
      .RowColCoordinate = New RowColCoordinate(BloccoFinale.LayoutBlocco.RowColCoordinateHeadersSezioniPerOggettiFieldReportDimensionRiga.Row, BloccoFinale.LayoutBlocco.RowColCoordinateHeadersSezioniPerOggettiFieldReportDimensionRiga.Col + LivelloHeaders)
      .BlockIdentifierColonnaHeaderSectionHoriz = New BlockIdentifier(Me.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiRiga)
      With .BlockIdentifierColonnaHeaderSectionHoriz
        .RecordQualunque = BloccoContenitore.PoolRecords(0)
      End With
      Indice = NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz.IndexOfKey(.BlockIdentifierColonnaHeaderSectionHoriz)
      If Indice > -1 Then
        .BlockIdentifierColonnaHeaderSectionHoriz = NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz.Keys(Indice)
      Else
        NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz.Add(.BlockIdentifierColonnaHeaderSectionHoriz, Nothing)
      End If
    End With
    AggiungiCella(MessagingSystem, NewCell, BloccoContenitore, NewSetOfCells)
  End Sub

  ''' <summary>
  ''' Vertical counterpart: the row is base row + LivelloHeaders, and the identifier spans all
  ''' Colonna-side dimensions and is registered in the vertical-section header list.
  ''' </summary>
  Private Sub AggiungiBloccoHeaderSezioniVert(MessagingSystem As MessagingSystem, BloccoFinale As BloccoReport, BloccoContenitore As BloccoReport, LivelloHeaders As Integer, ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport), ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport))
    Dim NewCell As New Cell
    Dim Indice As Integer
    With NewCell
      .ReportGridVisual = Me.ReportGridVisual
      .ReportField = BloccoContenitore.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField()
      .CellRole = CellRole.HeaderSectionVert
      .RowColCoordinate = New RowColCoordinate(BloccoFinale.LayoutBlocco.RowColCoordinateHeadersSezioniPerOggettiFieldReportDimensionColonna.Row + LivelloHeaders, BloccoFinale.LayoutBlocco.RowColCoordinateHeadersSezioniPerOggettiFieldReportDimensionColonna.Col)
      .BlockIdentifierRigaHeaderSectionVert = New BlockIdentifier(Me.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiColonna)
      With .BlockIdentifierRigaHeaderSectionVert
        .RecordQualunque = BloccoContenitore.PoolRecords(0)
      End With
      Indice = NewBlockIdentifiersRigaPerHeaders_SectionsVert.IndexOfKey(.BlockIdentifierRigaHeaderSectionVert)
      If Indice > -1 Then
        .BlockIdentifierRigaHeaderSectionVert = NewBlockIdentifiersRigaPerHeaders_SectionsVert.Keys(Indice)
      Else
        NewBlockIdentifiersRigaPerHeaders_SectionsVert.Add(.BlockIdentifierRigaHeaderSectionVert, Nothing)
      End If
    End With
    AggiungiCella(MessagingSystem, NewCell, BloccoContenitore, NewSetOfCells)
  End Sub

  ''' <summary>
  ''' Sets the header cell's value from the container block's first record and stores the cell in
  ''' NewSetOfCells at its coordinate. PoolRecords must be non-empty, and a ReportField that is set
  ''' must be a ReportFieldDimension whose FieldOrdinal indexes the record; CType throws
  ''' InvalidCastException otherwise.
  ''' </summary>
  Private Sub AggiungiCella(MessagingSystem As MessagingSystem, Cell As Cell, BloccoContenitore As BloccoReport, ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell))
    Dim Valore As Object
    Dim Record() As Object
    With Cell
      Record = BloccoContenitore.PoolRecords(0)
      Valore = Nothing
      If .ReportField IsNot Nothing Then
        Valore = Record(CType(.ReportField, ReportFieldDimension).FieldOrdinal)
      End If
      ' A missing field or a Nothing slot gives NoValue, and DBNull gives NullValue. Any other
      ' value is a section value. A rolled-up parent value turns both NullValue and the section
      ' value into RolledUp, and then Value stays unset.
      If Valore IsNot Nothing Then
        If Valore IsNot DBNull.Value Then
          If Not .OneOfTheParentValuesIsRolledUp(MessagingSystem) Then
            .Value = Valore
            .CellValueType = CellValueType.HeaderValueOfSection
          Else
            .CellValueType = CellValueType.RolledUp
          End If
        Else
          If Not .OneOfTheParentValuesIsRolledUp(MessagingSystem) Then
            .CellValueType = CellValueType.NullValue
          Else
            .CellValueType = CellValueType.RolledUp
          End If
        End If
      Else
        .CellValueType = CellValueType.NoValue
      End If
      NewSetOfCells.Add(.RowColCoordinate, Cell)
    End With
  End Sub

  ''' <summary>
  ''' Creates default fields for result columns that no field uses yet. Numbers and booleans become
  ''' measures, strings and dates become dimensions, and binary and other types are skipped. Each
  ''' new field goes into the master dictionary and its palette list, and when at least two measures
  ''' were created in this call the first two are also joined in a value stack. DBDataSource must be
  ''' set.
  ''' </summary>
  Public Sub FillOggettiFieldReportConDefaults(MessagingSystem As MessagingSystem)
    ' A missing master dictionary is created here with a case-insensitive key comparer; missing
    ' palette lists are then bound to it.
    If OggettiFieldReport Is Nothing Then
      OggettiFieldReport = New DictionaryX(Of String, ReportField)(StringComparer.InvariantCultureIgnoreCase)
    End If
    If OggettiFieldReportDimensionsInusate Is Nothing Then
      OggettiFieldReportDimensionsInusate = New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)(OggettiFieldReport)
    End If
    If OggettiFieldReportMeasuresInusate Is Nothing Then
      OggettiFieldReportMeasuresInusate = New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldMeasure)(OggettiFieldReport)
    End If
    If OggettiFieldGridFunctionInusate Is Nothing Then
      OggettiFieldGridFunctionInusate = New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldGridFunction)(OggettiFieldReport)
    End If
    If OggettiFieldReportValueStacksInusate Is Nothing Then
      OggettiFieldReportValueStacksInusate = New SequentialSubsetOfDictionaryX(Of String, ReportField, FieldStack)(OggettiFieldReport)
    End If

    ' Holds only the measures actually added in this call, in field order, for the stack built
    ' below.
    Dim NuoveMisure As New List(Of ReportField)
    For Each DBF As DBField In Me.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.OrderedSequence
      With DBF
        If Not .UsedByAReportFieldMeasureOrDimension(OggettiFieldReport) Then
          Select Case DBF.TipoSintetico
            Case TipoSintetico.Binario
            Case TipoSintetico.Altro
            Case TipoSintetico.Numero, TipoSintetico.Booleano
              Dim NewMeasure As ReportFieldMeasure = CreaNuovaMisura(DBF)
              If Not OggettiFieldReport.ContainsKey(NewMeasure.KeyName) Then
                OggettiFieldReport.Add(NewMeasure.KeyName, NewMeasure)
                NuoveMisure.Add(NewMeasure)
              End If
              If Not OggettiFieldReportMeasuresInusate.ContainsKey(NewMeasure.KeyName) Then
                OggettiFieldReportMeasuresInusate.AddSeq(NewMeasure.KeyName)
              End If
            Case TipoSintetico.Stringa, TipoSintetico.Data
              Dim NewDimension As ReportFieldDimension = CreaNuovaDimensione(DBF)
              If Not OggettiFieldReport.ContainsKey(NewDimension.KeyName) Then
                OggettiFieldReport.Add(NewDimension.KeyName, NewDimension)
              End If
              If Not OggettiFieldReportDimensionsInusate.ContainsKey(NewDimension.KeyName) Then
                OggettiFieldReportDimensionsInusate.AddSeq(NewDimension.KeyName)
              End If
          End Select
        End If
      End With
    Next

    ' Example: new columns Qty and Price (numbers) and Name (string) give two measures and one
    ' dimension, plus a stack whose user name derives from "Qty_Price" and whose header puts Qty
    ' above Price on two lines. A single new measure gives no stack.
    If NuoveMisure.Count > 1 Then
      Dim PrimaMisura As ReportFieldMeasure = CType(NuoveMisure(0), ReportFieldMeasure)
      Dim SecondaMisura As ReportFieldMeasure = CType(NuoveMisure(1), ReportFieldMeasure)
      Dim NewFieldStack As New FieldStack(Me.ReportGridVisual)
      With NewFieldStack
        .KeyName = Procedures_Application.GeneraNuovoNome("FS", OggettiFieldReport.DictionaryOfKeys(), True)
        .UserName = Procedures_Application.GeneraNuovoNome(PrimaMisura.UserName & "_" & SecondaMisura.UserName, ListaCorrenteUserNamesOggetti().DictionaryOfKeys(), False)
        .HeaderName = PrimaMisura.UserName & vbCrLf & SecondaMisura.UserName
        ' The stack's member list is bound to the master dictionary through
        ' ReportGridVisual.ReportGridEngine. Both measures were added to it above, so their keys
        ' resolve.
        SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(.OggettiFieldReport, .ReportGridVisual.ReportGridEngine.OggettiFieldReport)
        With .OggettiFieldReport
          .AddSeq(PrimaMisura.KeyName)
          .AddSeq(SecondaMisura.KeyName)
        End With
        .SetupNumericalFormatString()
        SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid).NewIfNothingOrElseClear(.GerarchiaSegnalatori, Me.ReportGridVisual.ReportGridPreferences.AlarmCollection)
      End With
      If Not OggettiFieldReport.ContainsKey(NewFieldStack.KeyName) Then
        OggettiFieldReport.Add(NewFieldStack.KeyName, NewFieldStack)
      End If
      If Not OggettiFieldReportValueStacksInusate.ContainsKey(NewFieldStack.KeyName) Then
        OggettiFieldReportValueStacksInusate.AddSeq(NewFieldStack.KeyName)
      End If
    End If
  End Sub

  ''' <summary>
  ''' A new measure on a result column: Sum for numbers, Count All for booleans, with one total of
  ''' the same function. It is not yet added to the fields.
  ''' </summary>
  Public Function CreaNuovaMisura(DBF As DBField) As ReportFieldMeasure
    Dim NewMeasure As New ReportFieldMeasure(Me.ReportGridVisual)
    With NewMeasure
      ' KeyName derives from "FM" and UserName from the column name; each call gets the names
      ' already in use so GeneraNuovoNome can avoid them.
      .KeyName = Procedures_Application.GeneraNuovoNome("FM", OggettiFieldReport.DictionaryOfKeys(), True)
      .UserName = Procedures_Application.GeneraNuovoNome(DBF.NameInObjectFieldList_DBField, ListaCorrenteUserNamesOggetti().DictionaryOfKeys(), False)
      .HeaderName = .UserName
      .UseDigitSeparator = True
      .DBFieldKeyName = DBF.NameInObjectFieldList_DBField
      If DBF.TipoSintetico = TipoSintetico.Numero Then
        .FunctionForAggregationKeyName = "Sum"
      Else
        .FunctionForAggregationKeyName = "Count All"
      End If
      DictionaryXSequential(Of String, TotalForMeasure).NewIfNothingOrElseClear(.TotalForMeasures, StringComparer.InvariantCultureIgnoreCase)
      ' User names of totals already on the measure, so the new total's name can avoid them.
      Dim UserNamesTotali As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
      For Each TFM As TotalForMeasure In .TotalForMeasures.ListaKey_Oggetti.Values
        UserNamesTotali.Add(TFM.UserName_TotalForMeasure, False)
      Next
      With .TotalForMeasures
        Dim NewTotal As New TotalForMeasure(NewMeasure)
        With NewTotal
          If DBF.TipoSintetico = TipoSintetico.Numero Then
            .FunctionForAggregationKeyName = "Sum"
          Else
            .FunctionForAggregationKeyName = "Count All"
          End If
          .KeyName_TotalForMeasure = Procedures_Application.GeneraNuovoNome("Tot_" & .ReportFieldMeasure.UserName, NewMeasure.TotalForMeasures.DictionaryOfKeys(), True)
          .UserName_TotalForMeasure = Procedures_Application.GeneraNuovoNome("Total", UserNamesTotali, True)
          .TotalReportLabel_Measure = .FunctionForAggregationKeyName
        End With
        .AddSeq(NewTotal.KeyName_TotalForMeasure, NewTotal)
      End With
      .SetupNumericalFormatString()
      SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid).NewIfNothingOrElseClear(.GerarchiaSegnalatori, Me.ReportGridVisual.ReportGridPreferences.AlarmCollection)
    End With
    Return NewMeasure
  End Function

  ''' <summary>
  ''' A new ascending dimension on a result column. It is not yet added to the fields.
  ''' </summary>
  Public Function CreaNuovaDimensione(DBF As DBField) As ReportFieldDimension
    Dim NewDimension As New ReportFieldDimension(Me.ReportGridVisual)
    With NewDimension
      ' KeyName derives from "FD"; the user and header names start from the column name, with the
      ' user name checked against names in use.
      .KeyName = Procedures_Application.GeneraNuovoNome("FD", OggettiFieldReport.DictionaryOfKeys(), True)
      .UserName = Procedures_Application.GeneraNuovoNome(DBF.NameInObjectFieldList_DBField, ListaCorrenteUserNamesOggetti().DictionaryOfKeys(), False)
      .HeaderName = .UserName
      .TipoDiOrdinamento = TipoDiOrdinamento.Crescente
      .DBFieldKeyName = DBF.NameInObjectFieldList_DBField
      .SetupNumericalFormatString()
      SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid).NewIfNothingOrElseClear(.GerarchiaSegnalatori, Me.ReportGridVisual.ReportGridPreferences.AlarmCollection)
    End With
    Return NewDimension
  End Function

  ''' <summary>
  ''' Looks up the column's ordinal by name on every call, then returns that slot of the record.
  ''' </summary>
  Public Function ValoreFieldInRecord(Record() As Object, DBFieldQuery As DBField) As Object
    Dim Ordinale As Integer = Me.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Ordinali(DBFieldQuery.NameInObjectFieldList_DBField)
    Return Record(Ordinale)
  End Function

  ''' <summary>
  ''' Regenerates the grid: a fresh final-block list and root, recursive splitting of record pools,
  ''' then QuadroBlocchiFinaliReport.GenerazioneBlocchiFinali turns the final blocks into cells in
  ''' the ByRef collections. The stratifying combinations must already exist, since the recursion
  ''' indexes into them.
  ''' </summary>
  Public Sub LetturaDaDatabase_GenerazioneCellePerReportGrid(MessagingSystem As MessagingSystem,
                                                             ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell),
                                                             ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport),
                                                             ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport),
                                                             ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport),
                                                             ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport),
                                                             ByRef NewBlockIdentifiersRigaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport),
                                                             ByRef NewBlockIdentifiersColonnaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport),
                                                             ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport),
                                                             ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport),
                                                             ReadIsBounded As Boolean,
                                                             ReadBound As Integer,
                                                             ReadRandom As Boolean,
                                                             SamplingRate As Integer,
                                                             QueryParametersOverride As ListX(Of QueryParameter),
                                                             UseRecordInRepositoryToRegenerate As Boolean)
    If BlocchiFinali Is Nothing Then
      BlocchiFinali = New List(Of BloccoReport)
    Else
      BlocchiFinali.Clear()
    End If
    ' The root has no parent and is its own child on both axes; its identifier uses an empty
    ' DimensionCombination.
    Me.BloccoRoot = New BloccoRoot
    Dim Quadro As QuadroBlocchiFinaliReport
    With Me.BloccoRoot
      .ReportGridVisual = Me.ReportGridVisual
      .BloccoReportParent = Nothing
      .BloccoChildRiga = Me.BloccoRoot
      .BloccoChildColonna = Me.BloccoRoot
      .BlockIdentifier = New BlockIdentifier(New DimensionCombination(MessagingSystem, .ReportGridVisual))
    End With
    ' When the grid preferences do not bound reading, ReadBound becomes Integer.MaxValue before it
    ' is passed on.
    If Not Me.ReportGridVisual.ReportGridPreferences.ReadIsBounded Then
      ReadBound = Integer.MaxValue
    End If
    ' Splitting starts at combination index 0 on both sides.
    SviluppaBlocchiContenutiInBlocco(MessagingSystem, Me.BloccoRoot, 0, 0, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, QueryParametersOverride, UseRecordInRepositoryToRegenerate)
    Quadro = New QuadroBlocchiFinaliReport
    With Quadro
      .ReportGridVisual = Me.ReportGridVisual
      .GenerazioneBlocchiFinali(MessagingSystem, NewSetOfCells, NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, NewBlockIdentifiersRigaPerHeaders, NewBlockIdentifiersColonnaPerHeaders, NewBlockIdentifiersRigaPerHeaders_SectionsVert, NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, QueryParametersOverride, UseRecordInRepositoryToRegenerate)
    End With
    ' Once cells exist, fields whose image meter asks for recomputing get fresh bounds. With no
    ' cells this step is skipped and the meters keep their bounds.
    If NewSetOfCells.Count > 0 Then
      For Each KeyName As String In OggettiFieldReportUsati.Keys
        Dim RF As ReportField = OggettiFieldReportUsati.ValueFromKey(KeyName)
        If RF.ImageMeter IsNot Nothing AndAlso RF.ImageMeter.MeterLayout <> MeterLayout.None AndAlso RF.ImageMeter.RecomputeBoundsAtEachRegeneration Then
          RF.ImpostaMinMax(MessagingSystem, RF.ImageMeter.ValoreMin, RF.ImageMeter.ValoreMax)
        End If
      Next
    End If
  End Sub

  ''' <summary>
  ''' Adds one empty RowSpacing cell just below the block, in its last column. Example: a block at
  ''' row 10, column 3 with height 4 and width 5 puts it at row 14, column 7. Its identifier is
  ''' built from the block's first record over all Colonna-side dimensions, reusing an equal key
  ''' already in NewBlockIdentifiersRiga.
  ''' </summary>
  Public Sub InsertRowSpaceBlock(BloccoFinaleRiga As BloccoReport, RowSpacing As Integer, ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport))
    Dim Col, Row As Integer
    Dim NewCell As Cell
    Dim Spaziatura, Indice As Integer
    With BloccoFinaleRiga
      Row = .LayoutBlocco.RowColCoordinateAssolutaBloccoVisualeCompleto.Row + .LayoutBlocco.SizeBloccoVisualeCompleto.Height
      Col = .LayoutBlocco.RowColCoordinateAssolutaBloccoVisualeCompleto.Col + .LayoutBlocco.SizeBloccoVisualeCompleto.Width - 1
      For Spaziatura = 0 To 0
        NewCell = New Cell
        With NewCell
          .ReportGridVisual = Me.ReportGridVisual
          .RowColCoordinate = New RowColCoordinate(Row + Spaziatura, Col)
          .CellRole = CellRole.RowSpacing
          .CellValueType = CellValueType.Empty
          .BlockIdentifierRiga_Spacing = New BlockIdentifier(BloccoFinaleRiga.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiColonna)
          With .BlockIdentifierRiga_Spacing
            .RecordQualunque = BloccoFinaleRiga.PoolRecords(0)
          End With
          Indice = NewBlockIdentifiersRiga.IndexOfKey(.BlockIdentifierRiga_Spacing)
          If Indice > -1 Then
            .BlockIdentifierRiga_Spacing = NewBlockIdentifiersRiga.Keys(Indice)
          Else
            NewBlockIdentifiersRiga.Add(.BlockIdentifierRiga_Spacing, Nothing)
          End If
          NewSetOfCells.Add(.RowColCoordinate, NewCell)
        End With
      Next
    End With
  End Sub

  ''' <summary>
  ''' Adds one empty ColSpacing cell just right of the block on its top row; for the same block that
  ''' is row 10, column 8. The identifier spans all Riga-side dimensions and shares an equal
  ''' existing key in NewBlockIdentifiersColonna.
  ''' </summary>
  Public Sub InsertColSpaceBlock(BloccoFinaleColonna As BloccoReport, ColSpacing As Integer, ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport))
    Dim Col, Row As Integer
    Dim NewCell As Cell
    Dim Spaziatura, Indice As Integer
    With BloccoFinaleColonna
      Row = .LayoutBlocco.RowColCoordinateAssolutaBloccoVisualeCompleto.Row
      Col = .LayoutBlocco.RowColCoordinateAssolutaBloccoVisualeCompleto.Col + .LayoutBlocco.SizeBloccoVisualeCompleto.Width
      For Spaziatura = 0 To 0
        NewCell = New Cell
        With NewCell
          .ReportGridVisual = Me.ReportGridVisual
          .RowColCoordinate = New RowColCoordinate(Row, Col + Spaziatura)
          .CellRole = CellRole.ColSpacing
          .CellValueType = CellValueType.Empty
          .BlockIdentifierColonna_Spacing = New BlockIdentifier(BloccoFinaleColonna.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiRiga)
          With .BlockIdentifierColonna_Spacing
            .RecordQualunque = BloccoFinaleColonna.PoolRecords(0)
          End With
          Indice = NewBlockIdentifiersColonna.IndexOfKey(.BlockIdentifierColonna_Spacing)
          If Indice > -1 Then
            .BlockIdentifierColonna_Spacing = NewBlockIdentifiersColonna.Keys(Indice)
          Else
            NewBlockIdentifiersColonna.Add(.BlockIdentifierColonna_Spacing, Nothing)
          End If
          NewSetOfCells.Add(.RowColCoordinate, NewCell)
        End With
      Next
    End With
  End Sub

  ''' <summary>
  ''' Splits a block recursively. The Riga-side index advances on each level; past the end it wraps
  ''' to 0 and the Colonna-side index advances, and past that end the block is final. Example with
  ''' two Colonna combinations and one Riga combination: (0,0) splits on C0 and R0, its children get
  ''' (0,1), which wraps to (1,0) and splits on C1 and R0, and their children get (1,1), which wraps
  ''' to (2,0) and makes them final.
  ''' </summary>
  Public Sub SviluppaBlocchiContenutiInBlocco(MessagingSystem As MessagingSystem, BloccoReport As BloccoReport, SequenzialeCombinazioniStratificantiOggettiColonnaOSezioneVerticale As Integer, SequenzialeCombinazioniStratificantiOggettiRigaOSezioneOrizzontale As Integer, ReadIsBounded As Boolean, ReadBound As Integer, ReadRandom As Boolean, SamplingRate As Integer, QueryParametersOverride As ListX(Of QueryParameter), UseRecordInRepositoryToRegenerate As Boolean)
    Dim ChildCross As BloccoReport
    With BloccoReport
      If SequenzialeCombinazioniStratificantiOggettiRigaOSezioneOrizzontale > CombinazioniStratificantiOggettiRigaOSezioneOrizzontale.Count - 1 Then
        SequenzialeCombinazioniStratificantiOggettiRigaOSezioneOrizzontale = 0
        SequenzialeCombinazioniStratificantiOggettiColonnaOSezioneVerticale += 1
        If SequenzialeCombinazioniStratificantiOggettiColonnaOSezioneVerticale > CombinazioniStratificantiOggettiColonnaOSezioneVerticale.Count - 1 Then
          BlocchiFinali.Add(BloccoReport)
          Exit Sub
        End If
      End If
      .CombinazioneFieldsColonnaOSezioneVerticale = CombinazioniStratificantiOggettiColonnaOSezioneVerticale(SequenzialeCombinazioniStratificantiOggettiColonnaOSezioneVerticale)
      .CombinazioneFieldsRigaOSezioneOrizzontale = CombinazioniStratificantiOggettiRigaOSezioneOrizzontale(SequenzialeCombinazioniStratificantiOggettiRigaOSezioneOrizzontale)
      ' Two Nothing combinations leave nothing to split, so the block becomes final.
      If .CombinazioneFieldsColonnaOSezioneVerticale IsNot Nothing OrElse .CombinazioneFieldsRigaOSezioneOrizzontale IsNot Nothing Then
        ' Marginal children are built for both axes, and each pairing of a Riga child with a
        ' Colonna child gives a cross block of their shared records. Cross blocks with no records
        ' are dropped, and QueryParametersOverride reaches only the top level.
        .CreaListaBlocchiMarginali(MessagingSystem, True, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, QueryParametersOverride, UseRecordInRepositoryToRegenerate)
        .CreaListaBlocchiMarginali(MessagingSystem, False, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, QueryParametersOverride, UseRecordInRepositoryToRegenerate)
        For Each ChildRiga As BloccoReport In .BlocchiChildRiga.Values
          For Each ChildColonna As BloccoReport In .BlocchiChildColonna.Values
            ChildCross = CreaBloccoChildCross(BloccoReport, ChildRiga, ChildColonna)
            If ChildCross.PoolRecords.Count > 0 Then
              SviluppaBlocchiContenutiInBlocco(MessagingSystem, ChildCross, SequenzialeCombinazioniStratificantiOggettiColonnaOSezioneVerticale, SequenzialeCombinazioniStratificantiOggettiRigaOSezioneOrizzontale + 1, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, Nothing, UseRecordInRepositoryToRegenerate)
            End If
          Next
        Next
      Else
        BlocchiFinali.Add(BloccoReport)
      End If
    End With
  End Sub

  ''' <summary>
  ''' Builds the cross block of two marginal children from the records they share. When one child
  ''' holds the parent's list object, the other child's list is reused, and when both children hold
  ''' one list the parent's is used. In these cases the blocks share the same list object.
  ''' </summary>
  Public Function CreaBloccoChildCross(BloccoReportParent As BloccoReport, BloccoChildRiga As BloccoReport, BloccoChildColonna As BloccoReport) As BloccoReport
    Dim NewBlocco As New BloccoReport
    Dim RecordsColonna As Dictionary(Of Object(), Boolean)
    Dim RecordsRiga As Dictionary(Of Object(), Boolean)
    With NewBlocco
      .ReportGridVisual = Me.ReportGridVisual
      .BloccoReportParent = BloccoReportParent
      .TipoBloccoReport = TipoBloccoReport.Cross
      .BloccoChildRiga = BloccoChildRiga
      .BloccoChildColonna = BloccoChildColonna
      If BloccoChildRiga.PoolRecords Is BloccoChildColonna.PoolRecords Then
        .PoolRecords = BloccoReportParent.PoolRecords
      ElseIf BloccoChildRiga.PoolRecords Is BloccoReportParent.PoolRecords Then
        .PoolRecords = BloccoChildColonna.PoolRecords
      ElseIf BloccoChildColonna.PoolRecords Is BloccoReportParent.PoolRecords Then
        .PoolRecords = BloccoChildRiga.PoolRecords
      Else
        ' Otherwise records are matched by array identity, since a Dictionary keyed by Object()
        ' compares arrays by reference. The smaller pool is hashed and the other scanned, so the
        ' result follows the scanned pool's order. Example: 3 Colonna and 5 Riga records hash the
        ' 3 and keep the matching ones among the 5. A record array repeated in the hashed pool
        ' makes Dictionary.Add throw.
        .PoolRecords = New List(Of Object())
        If BloccoChildColonna.PoolRecords.Count <= BloccoChildRiga.PoolRecords.Count Then
          RecordsColonna = New Dictionary(Of Object(), Boolean)
          For Each Record As Object() In BloccoChildColonna.PoolRecords
            RecordsColonna.Add(Record, False)
          Next
          For Each Record As Object() In BloccoChildRiga.PoolRecords
            If RecordsColonna.ContainsKey(Record) Then
              .PoolRecords.Add(Record)
            End If
          Next
        Else
          RecordsRiga = New Dictionary(Of Object(), Boolean)
          For Each Record As Object() In BloccoChildRiga.PoolRecords
            RecordsRiga.Add(Record, False)
          Next
          For Each Record As Object() In BloccoChildColonna.PoolRecords
            If RecordsRiga.ContainsKey(Record) Then
              .PoolRecords.Add(Record)
            End If
          Next
        End If
      End If
    End With
    Return NewBlocco
  End Function

  ''' <summary>
  ''' Fills the text box with the sorted, distinct user names of placed fields, one per line with a
  ''' trailing line break. When the designer form is open, placements are first re-read from it and
  ''' the runtime lists rebuilt; if nothing is placed, the text box is left as it was.
  ''' </summary>
  Public Sub CaricaKeysOggettiDistintiInRichTextBox(MessagingSystem As MessagingSystem, RichTextBox As RichTextBox)
    If Me.ReportGridVisual.SliceAndDiceForm IsNot Nothing AndAlso Not Me.ReportGridVisual.SliceAndDiceForm.IsDisposed Then
      AcquisisciSerializzabiliDaInterfaccia(MessagingSystem, Me.ReportGridVisual.SliceAndDiceForm.ReportGridDesignerControl1)
      If Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportUsati.Count = 0 Then
        Exit Sub
      End If
      Me.ReportGridVisual.ReportGridEngine.CreaRuntimeDaSerializzabili()
    End If
    ' Names are deduplicated ignoring case, keeping the first field found; a stack contributes its
    ' members' names instead of its own.
    Dim OggettiPerUserName As New Dictionary(Of String, ReportField)(StringComparer.InvariantCultureIgnoreCase)
    Dim ListaUserNames As List(Of String)
    Dim Testo As StringBuilder
    For Each KeyName As String In OggettiFieldReportUsati.Keys
      Dim RF As ReportField = OggettiFieldReportUsati.ValueFromKey(KeyName)
      With RF
        Select Case .TipoReportField
          Case TipoReportField.Dimension, TipoReportField.Measure, TipoReportField.GridFunction
            If Not OggettiPerUserName.ContainsKey(.UserName) Then
              OggettiPerUserName.Add(.UserName, RF)
            End If
          Case TipoReportField.ValueStack
            Dim FS As FieldStack = CType(RF, FieldStack)
            For Each RFS As ReportField In FS.OggettiFieldReport.OrderedSequence
              If Not OggettiPerUserName.ContainsKey(RFS.UserName) Then
                OggettiPerUserName.Add(RFS.UserName, RFS)
              End If
            Next
        End Select
      End With
    Next
    ListaUserNames = New List(Of String)(OggettiPerUserName.Keys)
    ' List.Sort uses the default string comparer, which is culture-sensitive.
    ListaUserNames.Sort()
    Testo = New StringBuilder
    For Each UserName As String In ListaUserNames
      Testo.Append(UserName & vbCrLf)
    Next
    RichTextBox.Text = Testo.ToString()
  End Sub

  ''' <summary>
  ''' For each top-level node, whose Tag must be a ReportField, lets the field draw its members
  ''' under the node and expands it fully when the field has alarms on values or totals. This loop
  ''' does not visit child nodes.
  ''' </summary>
  Public Sub IllustrazioneSegnalatoriSuNodiOggettiField(TreeView As TreeView)
    For Each TN As TreeNode In TreeView.Nodes
      Dim RF As ReportField = CType(TN.Tag, ReportField)
      With RF
        .CreaRappresentazioneMembriSuTreeNode(TN, TreeView)
        If .HaSegnalatoriSuValoriOppureSuTotali() Then
          TN.ExpandAll()
        End If
      End With
    Next
  End Sub

End Class
