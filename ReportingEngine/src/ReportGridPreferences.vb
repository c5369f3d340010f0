Imports AppBasics
''' <summary>
''' Serializable settings of one report grid. Fields marked NonSerialized are not stored and have to
''' be re-created by Restore_ReportGridPreferences after loading: the grid visual, the built-in
''' measure function list and StatusChanged. The built-in lists are rebuilt from code both in the
''' constructor and in Restore. User-defined functions, grid functions, alarms and effects are
''' stored and go through Backup and Restore.
''' </summary>
<Serializable()> Public Class ReportGridPreferences
    ''' <summary>
    ''' Not stored. The constructor sets it and Restore takes it from the runtime links. Grid
    ''' functions, effects and alarms are restored against this reference.
    ''' </summary>
    <NonSerialized()> Public ReportGridVisual As ReportGridVisual
    ''' <summary>
    ''' Starts False on a new object. Field initializers run only as part of the constructor, and
    ''' loading does not run it, so after loading this field and every other initialized field below
    ''' holds the value that was stored, not the default written here.
    ''' </summary>
    Public ListObjectsInAlphabeticalOrder As Boolean
    ''' <summary>
    ''' Starts True on a new object, unlike the False default of the Boolean above. Restore leaves
    ''' it as loaded.
    ''' </summary>
    Public RenderedAsTableOnWebReport As Boolean = True
    ''' <summary>
    ''' Not stored, so it is Nothing after loading until Restore rebuilds it.
    ''' </summary>
    <NonSerialized()> Public FunctionForAggregationCollection As DictionaryX(Of String, FunctionForAggregation)
    ''' <summary>
    ''' Keyed by ID, compared case-insensitively with the invariant culture, so IDs that differ only
    ''' in case are the same key. RemoveUserDefinedFunctionForAggregationAnywhere deletes from this
    ''' dictionary.
    ''' </summary>
    Public FunctionForAggregationCollection_UserDefined As New DictionaryX(Of String, FunctionForAggregation)(StringComparer.InvariantCultureIgnoreCase) 'ID
    ''' <summary>
    ''' Unlike the measure list, this list is stored with the preferences. Restore still replaces it
    ''' with a freshly built list, so its stored contents do not survive Restore.
    ''' </summary>
    Public FunctionForAggregationOnGridCollection As DictionaryX(Of String, FunctionForAggregationOfGridValues)
    ''' <summary>
    ''' When loading leaves this Nothing, Restore substitutes an empty dictionary with the same
    ''' comparer.
    ''' </summary>
    Public FunctionForAggregationOnGridCollection_UserDefined As DictionaryX(Of String, FunctionForAggregationOfGridValues) = New DictionaryX(Of String, FunctionForAggregationOfGridValues)(StringComparer.InvariantCultureIgnoreCase) 'ID
    ''' <summary>
    ''' Alarms, like the effects below, are keyed by ID with case ignored.
    ''' </summary>
    Public AlarmCollection As New DictionaryX(Of String, AlarmInReportGrid)(StringComparer.InvariantCultureIgnoreCase) 'ID
    ''' <summary>
    ''' Restored with ReportGridVisual in its runtime links, so the grid reference must be attached
    ''' first.
    ''' </summary>
    Public FunctionForGridCollection As New DictionaryX(Of String, FunctionForGrid)(System.StringComparer.InvariantCultureIgnoreCase)
    ''' <summary>
    ''' Restore gives each effect a RuntimeLinks_AlarmEffect built from ReportGridVisual. Backup
    ''' handles this collection before FunctionForGridCollection, while Restore handles it after.
    ''' </summary>
    Public AlarmEffectCollection As New DictionaryX(Of String, AlarmEffect)(StringComparer.InvariantCultureIgnoreCase) 'ID
    ''' <summary>
    ''' The four spacing fields each start at 2 on a new object and are stored as plain integers.
    ''' This class applies no range check to them, so a stored 0 or negative value is still there
    ''' after Restore.
    ''' </summary>
    Public SectionColSpacing As Integer = 2
    Public SectionRowSpacing As Integer = 2
    ''' <summary>
    ''' Block spacing and section spacing are separate fields, so BlockRowSpacing can be 5 while
    ''' SectionRowSpacing stays at 2.
    ''' </summary>
    Public BlockRowSpacing As Integer = 2
    Public BlockColSpacing As Integer = 2
    ''' <summary>
    ''' Within this class the Boolean switches from here down to InserisciLabelCross are
    ''' independent: none is set from another, and Restore changes none of them.
    ''' </summary>
    Public PileCrossMeasuresInColumn As Boolean
    ''' <summary>
    ''' Defaults to True, while the two visibility flags below start False.
    ''' </summary>
    Public AlignLeftBidimensionalGridOfBlock As Boolean = True
    Public VerticalSectionVisible As Boolean
    Public HorizontalSectionVisible As Boolean
    ''' <summary>
    ''' Starts True on a new object. After loading it holds its stored value, like the other
    ''' switches.
    ''' </summary>
    Public InserisciLabelCross As Boolean = True
    ''' <summary>
    ''' The symbols are separated by single spaces, with a space at each end of the string.
    ''' </summary>
    Public ScratchSymbol As String = " % ‰ $ € ¥ ₣ ₤ £ ₧ © ® ™ № « » ¦ ° ~ ¼ ½ ¾ ± à è é ì ù ò ~ + - ^ "
    ''' <summary>
    ''' A one-character string by default. It is stored with the preferences and Restore leaves it
    ''' as loaded.
    ''' </summary>
    Public SetOfChildsOfRolledUpValueSymbol As String = "+"
    ''' <summary>
    ''' ReadRandom and SamplingRate have counterparts ending in _Repository further down. Each is a
    ''' separate stored field, so changing one leaves the other as it was.
    ''' </summary>
    Public ReadRandom As Boolean
    ''' <summary>
    ''' Starts at 30. Restore applies no correction here, so a stored 0 stays 0, unlike
    ''' MaxNumberOfRecords_Repository.
    ''' </summary>
    Public SamplingRate As Integer = 30
    ''' <summary>
    ''' Initialized to False, which is also the Boolean default. ReadBound below keeps its own value
    ''' (1000 on a new object) whatever this flag holds, because this class never sets one from the
    ''' other.
    ''' </summary>
    Public ReadIsBounded As Boolean = False
    Public ReadBound As Integer = 1000
    ''' <summary>
    ''' Both flags start False, are stored, and are left as loaded by Restore.
    ''' </summary>
    Public UseRecordInRepositoryToRegenerate As Boolean
    Public KeepOpenAcrossRegenerations As Boolean
    ''' <summary>
    ''' Stored with the preferences, so every value placed in these arrays must be serializable for
    ''' saving to succeed.
    ''' </summary>
    Public RecordRepository As List(Of Object())
    ''' <summary>
    ''' Restore turns a stored 0 back into 100.
    ''' </summary>
    Public MaxNumberOfRecords_Repository As Integer = 100
    ''' <summary>
    ''' Starts False, separately from ReadRandom above.
    ''' </summary>
    Public ReadRandom_Repository As Boolean
    ''' <summary>
    ''' Restore corrects only one repository setting, MaxNumberOfRecords_Repository. A stored 0
    ''' there becomes 100, while a stored 250 or -5 stays as loaded because the test is for 0 alone.
    ''' This field gets no such check, so a stored 0 stays 0.
    ''' </summary>
    Public SamplingRate_Repository As Integer = 30
    ''' <summary>
    ''' Not stored, so it is False after loading.
    ''' </summary>
    <NonSerialized()> Public StatusChanged As Boolean
    ''' <summary>
    ''' The constructor builds both built-in lists. Loading does not run this constructor, so
    ''' Restore repeats the same two calls.
    ''' </summary>
    Public Sub New(ByVal ReportGridVisual As ReportGridVisual)
        ' Nothing is accepted here without complaint. It only surfaces later, when
        ' RemoveUserDefinedFunctionForAggregationAnywhere reads ReportGridVisual.ReportGridEngine
        ' and throws NullReferenceException.
        Me.ReportGridVisual = ReportGridVisual
        ' Neither Crea routine reads ReportGridVisual, so they do not depend on the assignment
        ' above. This call fills the measure list with 50 entries.
        CreaMergeFunctionsAutomatiche_MeasureFields()
        ' Fills the separate grid-cell list with 21 entries. It reads nothing from the measure
        ' list built on the line before, so swapping the two calls gives the same result.
        CreaMergeFunctionsAutomatiche_GridFunctionFields()
    End Sub

    ''' <summary>
    ''' Backs up only the user-managed collections. The built-in lists are left out because Restore
    ''' rebuilds them from code. Each collection is skipped when it is Nothing.
    ''' </summary>
    Public Sub Backup_ReportGridPreferences()
        ' Each collection is handled on its own, so a Nothing collection does not stop the others
        ' from being backed up. What Backup_DictionaryX records is decided by the dictionary type;
        ' this method only chooses which dictionaries take part.
        If FunctionForAggregationCollection_UserDefined IsNot Nothing Then
            FunctionForAggregationCollection_UserDefined.Backup_DictionaryX()
        End If
        ' User grid functions come second, right after user measure functions, the same order
        ' Restore uses for these two.
        If FunctionForAggregationOnGridCollection_UserDefined IsNot Nothing Then
            FunctionForAggregationOnGridCollection_UserDefined.Backup_DictionaryX()
        End If
        ' From here the order differs from Restore, which handles grid functions before effects. A
        ' collection added to one method needs a matching entry in the other, or it will be backed
        ' up but never restored, or the other way round.
        If AlarmEffectCollection IsNot Nothing Then
            AlarmEffectCollection.Backup_DictionaryX()
        End If
        ' When these entries come back, Restore hands them ReportGridVisual through
        ' RuntimeLinks_FunctionForGrid.
        If FunctionForGridCollection IsNot Nothing Then
            FunctionForGridCollection.Backup_DictionaryX()
        End If
        ' Alarms are the last collection backed up, just as they are the last restored.
        If AlarmCollection IsNot Nothing Then
            AlarmCollection.Backup_DictionaryX()
        End If
    End Sub

    ''' <summary>
    ''' Re-attaches runtime state after the object has been loaded. RuntimeLinks must be a
    ''' RuntimeLinks_ReportGridPreferences. Any other type makes DirectCast throw
    ''' InvalidCastException, and Nothing makes the read of ReportGridVisual throw
    ''' NullReferenceException. The steps run in a fixed order: grid reference first, then the
    ''' built-in lists, then the stored collections.
    ''' </summary>
    Public Sub Restore_ReportGridPreferences(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        ' The DirectCast is evaluated once, when the With block starts. A wrong type therefore
        ' throws before any field of this object changes, and the preferences stay exactly as
        ' loaded.
        With DirectCast(RuntimeLinks, RuntimeLinks_ReportGridPreferences)
            ' This must run before the grid functions, effects and alarms are restored, because
            ' their runtime links receive ReportGridVisual. Moving it later would hand them the
            ' previous reference, or Nothing right after loading.
            ReportGridVisual = .ReportGridVisual
        End With
        ' The built-in measure and grid-cell lists are rebuilt from code here rather than taken
        ' from the loaded data.
        CreaMergeFunctionsAutomatiche_MeasureFields()
        ' This call discards whatever was loaded into FunctionForAggregationOnGridCollection,
        ' which then holds the 21 built-in entries. The measure list rebuilt on the line above,
        ' which is never stored, now holds 50. Calling Restore a second time replaces both lists
        ' again with new instances.
        CreaMergeFunctionsAutomatiche_GridFunctionFields()
        ' When loading leaves this dictionary Nothing, it stays Nothing.
        ' RemoveUserDefinedFunctionForAggregationAnywhere would then throw NullReferenceException
        ' at its final Remove.
        If FunctionForAggregationCollection_UserDefined IsNot Nothing Then
            ' User-defined measure functions get runtime links without a grid reference. The grid
            ' functions, effects and alarms below receive ReportGridVisual.
            FunctionForAggregationCollection_UserDefined.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_FunctionForAggregation(Nothing), Nothing)
        End If
        ' Both branches leave a non-Nothing dictionary behind. A loaded one is restored in place,
        ' and a missing one is replaced by an empty dictionary with the same
        ' InvariantCultureIgnoreCase comparer as the field initializer.
        If FunctionForAggregationOnGridCollection_UserDefined IsNot Nothing Then
            ' Like the user measure functions, the user grid functions get runtime links built
            ' with Nothing rather than the grid reference.
            FunctionForAggregationOnGridCollection_UserDefined.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_FunctionForAggregationOfGridValues(Nothing), Nothing)
        Else
            ' Only this collection is recreated when loading leaves it Nothing. The other
            ' collections stay Nothing in that case, and code that uses them still has to check.
            FunctionForAggregationOnGridCollection_UserDefined = New DictionaryX(Of String, FunctionForAggregationOfGridValues)(StringComparer.InvariantCultureIgnoreCase)
        End If
        ' One RuntimeLinks_FunctionForGrid object is created per call and passed to the whole
        ' dictionary. It carries the ReportGridVisual taken from RuntimeLinks at the start of this
        ' method.
        If FunctionForGridCollection IsNot Nothing Then
            FunctionForGridCollection.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_FunctionForGrid(ReportGridVisual, Nothing), Nothing)
        End If
        ' Effects are restored after grid functions and before alarms. Each gets a new links
        ' object built from the same grid reference.
        If AlarmEffectCollection IsNot Nothing Then
            AlarmEffectCollection.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_AlarmEffect(ReportGridVisual, Nothing), Nothing)
        End If
        ' Alarms are restored last of the stored collections, through
        ' RuntimeLinks_AlarmInReportGrid carrying that same ReportGridVisual.
        If AlarmCollection IsNot Nothing Then
            AlarmCollection.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_AlarmInReportGrid(ReportGridVisual, Nothing), Nothing)
        End If
        ' A stored value of 0 is treated as unset and put back to the default of 100.
        If MaxNumberOfRecords_Repository = 0 Then MaxNumberOfRecords_Repository = 100
    End Sub

    ''' <summary>
    ''' Builds the fixed list of measure aggregation functions. A new dictionary is created on every
    ''' call, so code holding the previous dictionary keeps the old instance. Each entry is keyed by
    ''' the name derived from its AggregateFunctionVersion, compared case-insensitively, so two
    ''' versions yielding the same name would collide on Add. Every entry is marked usable in both
    ''' the two-dimensional grid and the card.
    ''' </summary>
    Public Sub CreaMergeFunctionsAutomatiche_MeasureFields()
        ' Because the comparer is InvariantCultureIgnoreCase, a lookup whose key differs from a
        ' built-in key only in letter case finds the same entry.
        FunctionForAggregationCollection = New DictionaryX(Of String, FunctionForAggregation)(System.StringComparer.InvariantCultureIgnoreCase)
        ' Every .Add below targets the dictionary just created, in the order written, 50 entries
        ' in all.
        With FunctionForAggregationCollection
            .Clear()
            Dim fc As FunctionForAggregation
            ' Each entry takes the same steps on a new object: routine, version, key, display
            ' name, usability, then Add. When copying a block to add an entry, change at least the
            ' version, or the new key repeats an existing one.
            fc = New FunctionForAggregation
            With fc
                ' AddressOf inside the With block binds the delegate to this fc instance, so the
                ' routine runs with this entry's own version and settings.
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoloCountAll
                .AggregateFunctionVersion = AggregateFunctionVersion.CountAll
                ' The key is derived from AggregateFunctionVersion, so the version must be
                ' assigned on the line before. Reading the name first would not reflect this
                ' entry's version.
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                ' The display name starts out equal to the key. The dictionary is keyed by the key
                ' name, not by this display name.
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                ' The grid-cell list further down marks its entries AggregationOverGridCells
                ' instead of this value.
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            ' Add reads the key from fc after the inner With block has closed. fc still points at
            ' the entry just built, because it is reassigned only on the next line.
            .Add(fc.KeyName_FunctionForAggregation, fc)
            ' Assigning a new object to fc does not touch the entry already added, since the
            ' dictionary keeps its own reference to that earlier object.
            fc = New FunctionForAggregation
            With fc
                'con count si ottiene count all al netto dei null
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliCount
                ' Five CalcoliCount entries start here, from CountX_Count_Number through
                ' CountX_Count_Parenthesis_Integer_DecimalsToThousands. Each gets a distinct key
                ' only as long as the name derived from its version differs from the others.
                .AggregateFunctionVersion = AggregateFunctionVersion.CountX_Count_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                ' Several entries share CalcoliCount and differ only in AggregateFunctionVersion.
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliCount
                .AggregateFunctionVersion = AggregateFunctionVersion.CountX_Count_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliCount
                .AggregateFunctionVersion = AggregateFunctionVersion.CountX_Count_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliCount
                ' The count group spells its versions with Parenthesis, while the statistic and
                ' quantile groups below use Parentheses. These are the enum member names as they
                ' stand.
                .AggregateFunctionVersion = AggregateFunctionVersion.CountX_Count_Parenthesis_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliCount
                .AggregateFunctionVersion = AggregateFunctionVersion.CountX_Count_Parenthesis_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                ' These three entries share CalcoliCountDistinct and differ only in
                ' AggregateFunctionVersion.
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliCountDistinct
                .AggregateFunctionVersion = AggregateFunctionVersion.CountDistinctX_Count_Distinct_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliCountDistinct
                .AggregateFunctionVersion = AggregateFunctionVersion.CountDistinctX_Count_Distinct_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliCountDistinct
                ' This is the third and last CalcoliCountDistinct entry. Unlike the count group,
                ' distinct count has no _Text or _Parenthesis variants in this list.
                .AggregateFunctionVersion = AggregateFunctionVersion.CountDistinctX_Count_Distinct_OnGrouping
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                ' CalcoliStat is shared by the max, min, sum, product, mean and mode entries, and
                ' by the median entry further down.
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                ' Max opens the CalcoliStat groups and has five variants: _Number, _Text,
                ' _Number_And_Slash, _Parentheses_Decimal and
                ' _Parentheses_Integer_DecimalsToThousands.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                ' Min repeats the same five variants as max, in the same order.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                ' Sum also has five variants here, including StatX_Sum_Text. The grid-cell list
                ' has no Sum_Text entry.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                ' Product has only two variants in this list, _Number and _Text.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Prod_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Prod_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                ' Mean has all five variants, while mode, which comes next, has four.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mean_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mean_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mean_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mean_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mean_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                ' Mode has four variants: _Number, _Text, _Parentheses_Decimal and
                ' _Parentheses_Integer_DecimalsToThousands. There is no
                ' StatX_Mode_Number_And_Slash entry.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mode_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mode_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mode_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mode_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                ' The quantile entries share CalcoliQuantili and differ only in
                ' AggregateFunctionVersion.
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliQuantili
                ' The five quantile versions use the same suffixes as max, with QuantileX_ in
                ' place of StatX_Max_.
                .AggregateFunctionVersion = AggregateFunctionVersion.QuantileX_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliQuantili
                .AggregateFunctionVersion = AggregateFunctionVersion.QuantileX_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliQuantili
                .AggregateFunctionVersion = AggregateFunctionVersion.QuantileX_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliQuantili
                .AggregateFunctionVersion = AggregateFunctionVersion.QuantileX_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliQuantili
                .AggregateFunctionVersion = AggregateFunctionVersion.QuantileX_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                ' The date entries share CalcoliDate, covering both date limits and interval
                ' figures.
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliDate
                ' Seven date entries follow. Three are date limits (min, max, min and max) and
                ' four are interval figures (min, max, min and max, mean).
                .AggregateFunctionVersion = AggregateFunctionVersion.DateX_Date_Min
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliDate
                .AggregateFunctionVersion = AggregateFunctionVersion.DateX_Date_Max
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliDate
                .AggregateFunctionVersion = AggregateFunctionVersion.DateX_Date_Min_And_Max
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliDate
                ' The interval versions end in _Number, while the three date-limit versions above
                ' do not.
                .AggregateFunctionVersion = AggregateFunctionVersion.DateX_Interval_Min_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliDate
                .AggregateFunctionVersion = AggregateFunctionVersion.DateX_Interval_Max_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliDate
                .AggregateFunctionVersion = AggregateFunctionVersion.DateX_Interval_Min_And_Max_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliDate
                .AggregateFunctionVersion = AggregateFunctionVersion.DateX_Interval_Mean_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                ' Median is placed after the date entries but uses CalcoliStat like the other
                ' statistics.
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStat
                ' StatX_Median_Number is the only median variant. It is the 27th entry bound to
                ' CalcoliStat.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Median_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .ConcatenaDistinct
                ' ConcatenaDistinct_CR and the trimmed entry after it are the last two of the 50
                ' entries.
                .AggregateFunctionVersion = AggregateFunctionVersion.ConcatenaDistinct_CR
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregation
            With fc
                ' The trimmed variant has its own routine rather than reusing ConcatenaDistinct
                ' with a different version.
                .RoutineCalcoloFunctionForAggregation = AddressOf .ConcatenaDistinctTrimmed
                .AggregateFunctionVersion = AggregateFunctionVersion.ConcatenaDistinct_Trimmed_CR
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.BidimensionalGridAndCard
            End With
            ' After this Add the dictionary holds 50 entries: 1 count-all, 5 count, 3 distinct
            ' count, 27 CalcoliStat (5 max, 5 min, 5 sum, 2 product, 5 mean, 4 mode, 1 median), 5
            ' quantile, 7 date and 2 concatenation.
            .Add(fc.KeyName_FunctionForAggregation, fc)
        End With
    End Sub

    ''' <summary>
    ''' Builds the fixed list of functions computed over grid cells. Every entry uses
    ''' CalcoliStatOnGridCells and is marked AggregationOverGridCells. Versions such as
    ''' StatX_Max_Number also appear in the measure list without clashing, because the two lists are
    ''' separate dictionaries. Standard deviation and variance exist only in this list.
    ''' </summary>
    Public Sub CreaMergeFunctionsAutomatiche_GridFunctionFields()
        ' A new dictionary is created on every call, as for the measure list. Restore relies on
        ' this to discard whatever was loaded into this field.
        FunctionForAggregationOnGridCollection = New DictionaryX(Of String, FunctionForAggregationOfGridValues)(System.StringComparer.InvariantCultureIgnoreCase)
        ' Every Add in this block targets the new grid-cell dictionary, which also compares keys
        ' with InvariantCultureIgnoreCase.
        With FunctionForAggregationOnGridCollection
            .Clear()
            'statistiche calcolate sulle celle della griglia
            Dim fc As FunctionForAggregationOfGridValues
            'deviazione standard
            fc = New FunctionForAggregationOfGridValues
            ' Standard deviation and variance come first and have one variant each.
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Standard_Deviation
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                ' AggregationOverGridCells is the only usability value set anywhere in this list.
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            'varianza
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Variance
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            'massimo
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                ' Max over grid cells has the same five variants as max in the measure list.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            'tutte queste caratteristiche selezionate sopra vanno date alle selezioni dei merge successivi....
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Max_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            'minimo
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                ' Min over grid cells also has all five variants.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Min_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            'somma
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                ' Sum over grid cells has four variants. There is no StatX_Sum_Text entry here,
                ' unlike the measure list.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Parentheses_Decimal
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Sum_Parentheses_Integer_DecimalsToThousands
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            'prodotto
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                ' Product has the same two variants as in the measure list, _Number and _Text.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Prod_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Prod_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            'medie
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                ' Mean has three variants here: _Number, _Text and _Number_And_Slash. The
                ' _Parentheses_ variants of mean exist only in the measure list.
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mean_Number
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mean_Text
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            .Add(fc.KeyName_FunctionForAggregation, fc)
            fc = New FunctionForAggregationOfGridValues
            With fc
                .RoutineCalcoloFunctionForAggregation = AddressOf .CalcoliStatOnGridCells
                .AggregateFunctionVersion = AggregateFunctionVersion.StatX_Mean_Number_And_Slash
                .KeyName_FunctionForAggregation = .NomeFunctionForAggregationDaVersione
                .UserName_FunctionForAggregation = .KeyName_FunctionForAggregation
                .UtilizzabilitaFunzione = UtilizzabilitaFunzione.AggregationOverGridCells
            End With
            ' After this Add the list holds 21 entries: standard deviation, variance, 5 max, 5
            ' min, 4 sum, 2 product and 3 mean. It has no count, mode, median, quantile, date or
            ' concatenation entries.
            .Add(fc.KeyName_FunctionForAggregation, fc)
        End With
    End Sub

    ''' <summary>
    ''' Detaches a user-defined measure function from every measure field and from every total of
    ''' those fields, then deletes it. References are cleared before the removal, so no measure is
    ''' left pointing at a key that is gone from the dictionary. ReportGridVisual must already be
    ''' attached, so after loading this works only once Restore has run.
    ''' </summary>
    Public Sub RemoveUserDefinedFunctionForAggregationAnywhere(ByVal FunctionForAggregationKeyName As String)

        ' Inizio in tutti i campi misure nella scheda report a sostituire le funzioni che non ci sono piu: faccio tutti i replace
        Dim ReportFieldMeasure As ReportFieldMeasure
        ' The loop changes only properties of the fields it visits. It adds nothing to and removes
        ' nothing from the collection it walks, so the enumeration is not disturbed.
        For Each ReportField As ReportField In ReportGridVisual.ReportGridEngine.OggettiFieldReport.Values
            ' The outer With tests the field's type through the loop variable. The inner With then
            ' works on the same object through its measure type.
            With ReportField
                ' Fields of any other type are skipped.
                If .TipoReportField = TipoReportField.IsMeasure Then
                    ' This assignment converts ReportField to ReportFieldMeasure. A field marked
                    ' IsMeasure that is not a ReportFieldMeasure throws InvalidCastException here.
                    ReportFieldMeasure = ReportField
                    ' ReportFieldMeasure is declared once, outside the loop, and is reassigned for
                    ' each field that passes the type test.
                    With ReportFieldMeasure
                        ' A measure changes only when both conditions hold. For example, a measure
                        ' with UseUserFunction False but the removed key still stored keeps that
                        ' key, and one with the flag True and a different key is left alone.
                        If .UseUserFunction AndAlso .KeyName_FunctionForAggregation_UserDefined = FunctionForAggregationKeyName Then
                            ' The key and the flag are cleared together, so the measure never
                            ' keeps the flag on with no key behind it.
                            .KeyName_FunctionForAggregation_UserDefined = Nothing
                            .UseUserFunction = False
                        End If
                        Dim TotalForMeasure As TotalForMeasure
                        ' Each total keeps its own user-function choice, separate from the
                        ' measure's, so every total is checked and cleared on its own.
                        For Each TotalForMeasure In .TotalForMeasures.OrderedSequence
                            ' The same two-part test is applied to each total on its own. Whether
                            ' the measure itself matched does not decide whether its totals are
                            ' cleared.
                            With TotalForMeasure
                                If .UseUserFunction AndAlso .KeyName_FunctionForAggregation_UserDefined = FunctionForAggregationKeyName Then
                                    .KeyName_FunctionForAggregation_UserDefined = Nothing
                                    .UseUserFunction = False
                                End If
                            End With
                        Next
                    End With
                End If
            End With
        Next

        ' Removal happens last and only from the measure user dictionary.
        ' FunctionForAggregationOnGridCollection_UserDefined is not touched.
        FunctionForAggregationCollection_UserDefined.Remove(FunctionForAggregationKeyName)
    End Sub

End Class
