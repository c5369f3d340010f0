''' <summary>
''' Every enum here takes implicit values from declaration order, starting at 0. Inserting or
''' reordering members renumbers every later member, which changes the meaning of any value kept or
''' compared as a number. Most enums open with NonImpostato, so a variable or field never assigned
''' reads as "not set" rather than as a real choice. New members go at the end of an enum. A line
''' "Name = Member" is another name the code uses for that member; such lines stay last, so no
''' implicit member takes its numbering from them.
''' </summary>
Public Module PublicEnumerations

#Region "Enum Strutture di Servizio"

  ''' <summary>
  ''' Values run 0 to 6. The four outcomes that stop path generation are 1 to 4, so the two OK
  ''' members are the two highest values, 5 and 6.
  ''' </summary>
  Public Enum PathGenerationResult
    NonImpostato
    NoObjectPresent
    NoFieldsSelected
    IsolatedObjectsFound
    MissingRelationships
    OK_SingleTables
    OK_MultipleTablesWithRelationships
    ''' <summary>
    ''' Each name below shares the value of the member it points to; PathAlreadyPresent is 6, equal
    ''' to OK_MultipleTablesWithRelationships. Enum.ToString on a value with two names may return
    ''' either one, so text output cannot show which name the code assigned.
    ''' </summary>
    NoDBObjectPresent = NoObjectPresent
    NoDBObjectWithUsedFieldsPresent = NoFieldsSelected
    IsolatedDBObjectPresent = IsolatedObjectsFound
    JoinPathClusterAbsent = MissingRelationships
    ExactlyOneDBObject = OK_SingleTables
    PathAlreadyPresent = OK_MultipleTablesWithRelationships
  End Enum

#End Region

#Region "Colorazione"

  ''' <summary>
  ''' Linear is 1, TriangularShape 2 and SigmaBell 3. Focus is a second name for 3, so a Select Case
  ''' that tests SigmaBell and Focus in separate cases only ever reaches the first of them.
  ''' </summary>
  Public Enum BlendShape
    NonImpostato
    Linear
    TriangularShape
    SigmaBell
    Focus = SigmaBell
  End Enum

  ''' <summary>
  ''' The six modes take 1 to 6, and each negated mode is its plain mode plus 3:
  ''' ColorMixingMode_NAND is 4 against ColorMixingMode_AND 1. They are single values, not bit
  ''' flags: AND 1 Or OR 2 gives 3, which is ColorMixingMode_XOR.
  ''' </summary>
  Public Enum ColorMixingMode
    NonImpostato
    ColorMixingMode_AND
    ColorMixingMode_OR
    ColorMixingMode_XOR
    ColorMixingMode_NAND
    ColorMixingMode_NOR
    ColorMixingMode_XNOR
    ''' <summary>
    ''' The short names keep the values 1 to 6: AndNot is 4 and XorNot is 6, the same as the NAND
    ''' and XNOR members.
    ''' </summary>
    And1 = ColorMixingMode_AND
    Or1 = ColorMixingMode_OR
    Xor1 = ColorMixingMode_XOR
    AndNot = ColorMixingMode_NAND
    OrNot = ColorMixingMode_NOR
    XorNot = ColorMixingMode_XNOR
  End Enum

  ''' <summary>
  ''' The seven members, 0 to 6, have no second names. Color (4) and PrimaryColor (5) are separate
  ''' values, so code that tests one does not match the other.
  ''' </summary>
  Public Enum ColorSelectedForEdit
    NonImpostato
    Forecolor
    BackColor
    BorderColor
    Color
    PrimaryColor
    Standard
  End Enum

  ''' <summary>
  ''' None is an explicit choice with value 1, separate from NonImpostato (0), which means the
  ''' coloring was never set.
  ''' </summary>
  Public Enum TipoColorazioneIstogramma
    NonImpostato
    None
    SolidColor
    Gradiente
    ''' <summary>
    ''' NESSUNA is 1, COLORAZIONE_SINGOLA and Coerente_SetColor are both 2, and
    ''' SFUMATURA_DA_SINISTRA_A_DESTRA is 3. Once stored, the two names for 2 cannot be told apart.
    ''' </summary>
    NESSUNA = None
    COLORAZIONE_SINGOLA = SolidColor
    SFUMATURA_DA_SINISTRA_A_DESTRA = Gradiente
    Coerente_SetColor = SolidColor
  End Enum

#End Region

#Region "Preferiti, Lingue e Aspetto"

  ''' <summary>
  ''' Italiano is 1 and Inglese 2. A language never chosen stays at 0 and matches neither.
  ''' </summary>
  Public Enum Lingua
    NonImpostato
    Italiano
    Inglese
  End Enum

#End Region

#Region "Enum Varie"

  Public Enum TipoFunctionForGrid
    NonImpostato
    t_Object
    t_Boolean
    t_string
    t_Date
    t_Integer
    t_Single
    t_Decimal
    t_Double
  End Enum

  ''' <summary>
  ''' The eight actions take 1 to 8. DropExistingTable (1), TryInsertInExistingTable (2) and
  ''' StopProcess (4) each have one second name below, while DoNotTouchTable (7) and TruncateTable
  ''' (8) have none.
  ''' </summary>
  Public Enum ActionIfTableExists
    NonImpostato
    DropExistingTable
    TryInsertInExistingTable
    SkipInsert
    StopProcess
    AccodaSovrapponendo
    DoNotChangeExistingTableStructure_Value
    DoNotTouchTable
    TruncateTable
    DropTable = DropExistingTable
    InsertDoNotCreateTable = TryInsertInExistingTable
    StopAndWarn = StopProcess
  End Enum

  ''' <summary>
  ''' Members 1 to 6 are the meter and label arrangements. The remaining names take 7 to 14, with
  ''' MeterLayout_None at 11.
  ''' </summary>
  Public Enum MeterLayout
    NonImpostato
    M ' Meter singolo
    MT ' Meter sopra Label
    TM ' Label sopra Meter
    M_T ' Meter affiancato a Label
    T_M ' Label affiancato a Meter
    T ' solo testo
    FromMinToMaxNumSimboliToRight
    FromZeroToMaxNumSimboliToRight
    MeterLayout_Down
    MeterLayout_Metro
    MeterLayout_None
    MeterLayout_Up
    MeterLayout_VDx
    MeterLayout_VSx
    ''' <summary>
    ''' None here is 0, the same as NonImpostato, and a different value from MeterLayout_None (11).
    ''' Code that tests for None does not catch MeterLayout_None.
    ''' </summary>
    None = NonImpostato
  End Enum

  ''' <summary>
  ''' Members 1 to 6 follow the naming pattern of MeterLayout 1 to 6, with A in place of M and C in
  ''' place of T: A is 1 like M and C is 6 like T. AlertImageLayout_None is 7 here, not 11 as in
  ''' MeterLayout.
  ''' </summary>
  Public Enum AlertImageLayout
    NonImpostato
    A
    AC
    CA
    A_C
    C_A
    C
    AlertImageLayout_None
    Down
    Hdx
    Hsx
    OverMetro
    SingleCenteredAndScaled
    Up
    ''' <summary>
    ''' As in MeterLayout, None is 0 and differs from AlertImageLayout_None (7).
    ''' </summary>
    None = NonImpostato
  End Enum

  Public Enum TipoTroncamentoMeter
    NonImpostato
    Esatto
    HalfSymbol
    Symbol
    Standard
  End Enum

  Public Enum NumberFormat
    NonImpostato
    Ita
    Us
    ToAs400Date
    IT = Ita
    Italian = Ita
    ''' <summary>
    ''' Format_Comma is Ita (1), whose caption in TipoNumeroToString is "It e.g. 1.500,7", with a
    ''' comma before the decimals. Format_Dot is Us (2), captioned "En e.g. 1,500.7".
    ''' </summary>
    Format_Comma = Ita
    Format_Dot = Us
    ReportAS400 = ToAs400Date
  End Enum

  ''' <summary>
  ''' Returns the caption shown for a number format. The parameter has the same name as the enum, so
  ''' the cases qualify members with AppBasics to point at the type and not the parameter.
  ''' NonImpostato is not handled and falls into Case Else, so it throws. Any member added later
  ''' without its own case throws the same way.
  ''' </summary>
  Public Function TipoNumeroToString(ByVal NumberFormat As NumberFormat) As String
    ' The Select compares numeric values, so any second name reaches the case of the member it
    ' equals: ReportAS400 (3) returns the ToAs400Date caption.
    Select Case NumberFormat
      Case AppBasics.NumberFormat.Us
        Return "En e.g. 1,500.7"
      Case AppBasics.NumberFormat.Ita
        Return "It e.g. 1.500,7"
      Case AppBasics.NumberFormat.ToAs400Date
        Return "7 digit number (AS400 date)"
      Case Else
        ' The exception is the plain Exception type, so a caller that catches only a narrower
        ' exception type does not catch it.
        Throw New Exception("unexpected event [new type of NumberFormat]")
    End Select
  End Function

  ''' <summary>
  ''' Europa is 1, USA 2, Asia 3 and ISO8601 4.
  ''' </summary>
  Public Enum DateFormat
    NonImpostato
    Europa
    USA
    Asia
    ISO8601
    ''' <summary>
    ''' ItalianGMA has the value of USA (2), so TipoDataToString(ItalianGMA) returns "USA".
    ''' ItalianGMA_WithSlash is Europa (1) and returns "Europe", and Iso8601_WithSlash is Asia (3)
    ''' and returns "Asia", not "ISO8601".
    ''' </summary>
    ItalianGMA = USA
    ItalianGMA_WithSlash = Europa
    Iso8601_WithSlash = Asia
  End Enum

  ''' <summary>
  ''' Returns the caption for a date format. The parameter has the same name as the enum, hence the
  ''' AppBasics qualification in the cases. The captions are region names, not format patterns.
  ''' NonImpostato, and any member added later without a case, reaches Case Else and throws.
  ''' </summary>
  Public Function TipoDataToString(ByVal DateFormat As DateFormat) As String
    ' The cases compare numbers, so each second name declared in DateFormat returns the caption of
    ' the member it equals.
    Select Case DateFormat
      Case AppBasics.DateFormat.USA
        Return "USA"
      Case AppBasics.DateFormat.Europa
        Return "Europe"
      Case AppBasics.DateFormat.Asia
        Return "Asia"
      Case AppBasics.DateFormat.ISO8601
        Return "ISO8601"
      Case Else
        Throw New Exception("unexpected event [new type of DateFormat]")
    End Select
  End Function

  ''' <summary>
  ''' NonInserire (1) is a real choice not to insert, apart from NonImpostato (0). The last two
  ''' members, 8 and 9, are separate values.
  ''' </summary>
  Public Enum ModalitaPosizionamentoOggetto
    NonImpostato
    NonInserire
    InserisciSinistra
    InserisciDestra
    InserisciCentratoOrizzontale
    InserisciCentratoVerticale
    InserisciCentratoOrizzontaleVerticale
    InserisciSuPunto
    SinistraSeStringaDestraSeNumero
    SinistraSeCampoStringaDestraSeCampoNumerico
  End Enum

  ''' <summary>
  ''' The four formatting modes are 1 to 4. NessunaFormattazione (4) is an explicit choice, distinct
  ''' from the unset 0.
  ''' </summary>
  Public Enum ModalitaFormattazioneTabella
    NonImpostato
    TabellaLabelValori
    Report
    DataTableCanonica
    NessunaFormattazione
  End Enum

  ''' <summary>
  ''' Only two real values exist, PerCondizione 1 and PerOperatore 2. Condizione and
  ''' ControlloCondizione equal 1, and Esterno and ControlloOperatore equal 2.
  ''' </summary>
  Public Enum DestinazioneDiUso
    NonImpostato
    PerCondizione
    PerOperatore
    Condizione = PerCondizione
    ControlloCondizione = PerCondizione
    Esterno = PerOperatore
    ControlloOperatore = PerOperatore
  End Enum

#Region "Reporting"

  ''' <summary>
  ''' HeightProcessing and WidthProcessing list their nine settings in the same order, 1 to 9, so a
  ''' height setting and its width counterpart share a number: Adapt_ToKeepGraphicMeasureInGrid is 4
  ''' in both and Standard is 9 in both. Adding a member to only one of the two enums ends that
  ''' match.
  ''' </summary>
  Public Enum HeightProcessing
    NonImpostato
    RemeasureHeightContents
    KeepFrameHeightRecomputeInternal
    RecomputeFrameHeightFromInside
    Adapt_ToKeepGraphicMeasureInGrid
    Expandable
    Fixed
    OKeepTheStartingHeight
    Restrictive
    Standard
  End Enum

  Public Enum WidthProcessing
    NonImpostato
    RemeasureWidthContents
    KeepFrameWidthRecomputeInternal
    RecomputeFrameWidthFromInside
    Adapt_ToKeepGraphicMeasureInGrid
    Expandable
    Fixed
    OkeepTheStartingWidth
    Restrictive
    Standard
  End Enum

  ''' <summary>
  ''' StoreNothing (3) is an explicit choice. An unassigned value is 0, not StoreNothing.
  ''' </summary>
  Public Enum StoreAction
    NonImpostato
    StoreAll
    StoreValuesFromControlsDoNotWantRefresh
    StoreNothing
  End Enum

  Public Enum ReloadAction
    NonImpostato
    LeaveAsIs
    ReloadToInterface
  End Enum

  Public Enum PortioningMode
    NonImpostato
    WebView
    PageView
    WebOutput
  End Enum

  ''' <summary>
  ''' The DBField roles are 1 to 4, the TimeOccasion roles 5 to 7, the TrajectorySet roles 8 and 9,
  ''' and MergeGroup 10. Any test on a range, such as 5 to 7, depends on this order.
  ''' </summary>
  Public Enum RuoloItem
    NonImpostato
    DBFieldNumerica
    DBFieldStringa
    DBFieldKey
    DBFieldEsclusa
    TimeOccasionNumericaTrajectorySet
    TimeOccasionStringaTrajectorySet
    TimeOccasionEsclusaTrajectorySet
    TrajectorySetNumerico
    TrajectorySetQualitativo
    MergeGroup
  End Enum

  ''' <summary>
  ''' This enum shares the names DBFieldKey and MergeGroup with RuoloItem. DBFieldKey is 3 in both,
  ''' but MergeGroup is 4 here and 10 in RuoloItem, so converting between the two enums by casting
  ''' gives the wrong member.
  ''' </summary>
  Public Enum RuoloSinteticoItem
    NonImpostato
    DBFieldElaborabile
    DBFieldNonInAnalisi
    DBFieldKey
    MergeGroup
    ''' <summary>
    ''' TrajectorySet is 5 here, while TipoDiGruppo.TrajectorySet is 1, so the shared name does not
    ''' mean a shared value.
    ''' </summary>
    TrajectorySet
  End Enum

  ''' <summary>
  ''' Tipo di gruppo di item
  ''' </summary>
  ''' <remarks></remarks>
  Public Enum TipoDiGruppo
    NonImpostato
    TrajectorySet
    DBFieldSingola
  End Enum

  Public Enum ModalitaControlloFormattazione
    NonImpostato
    FormattazioneOriginale
    FormattazioneGrezza
  End Enum

  Public Enum SaveType
    NonImpostato
    Itself
    SaveAs
    CloneTo
    ToDisk
  End Enum

  ''' <summary>
  ''' This enum has no NonImpostato member. A field of this type that is never assigned holds 0,
  ''' which is MaintainCurrentState, so "not chosen" and "keep current state" look the same.
  ''' </summary>
  Public Enum ReportSetupForRegeneration
    MaintainCurrentState
    CollapseAllDataGrids
    ExpandAllDataGrids
    ''' <summary>
    ''' DrillActionOnADataGRid is 3, the highest value. CollapseAllDataGrids is 1 and
    ''' ExpandAllDataGrids 2.
    ''' </summary>
    DrillActionOnADataGRid
  End Enum

  ''' <summary>
  ''' Only four distinct modes exist, 1 to 4. The nine names below collapse onto two of them: five
  ''' equal StoreToRelinkToItself (1) and four equal RestoreNewClone (2). Once a value is assigned,
  ''' code cannot tell CaptureCurrentValues from InteractiveControls. Caller (3) and
  ''' CreaCollegamentiObjectReferencesMode (4) have no second names.
  ''' </summary>
  Public Enum ChildRuntimeLinksCreationMode
    NonImpostato
    StoreToRelinkToItself
    RestoreNewClone
    Caller
    CreaCollegamentiObjectReferencesMode
    CaptureCurrentValues = StoreToRelinkToItself
    FromExistingRuntimeLinksFromParent = StoreToRelinkToItself
    InteractiveControls = StoreToRelinkToItself
    ModificaObjectTreeNodes = StoreToRelinkToItself
    RuntimeLinksRedirectedToFather = StoreToRelinkToItself
    NoLinksInRestored = RestoreNewClone
    CreaNodes = RestoreNewClone
    FromChildAskingForRuntimeLinks = RestoreNewClone
    LinkAllContainerChildBasedOnTreeview = RestoreNewClone
  End Enum

  ''' <summary>
  ''' ReportGridVisual is 1, ReportImageBox 2 and ReportTextBox 3. TipoObjectOnReportPage keeps the
  ''' same numbers, and NuovoOggettoDaInserireSuPagina shares only the first two.
  ''' </summary>
  Public Enum TypeOfReportDocumentObject
    NonImpostato
    ReportGridVisual
    ReportImageBox
    ReportTextBox
  End Enum

  ''' <summary>
  ''' Image is 1, Multichart 2, MultiGauge 3 and GraphicText 4.
  ''' </summary>
  Public Enum TypeOfReportImageBox
    NonImpostato
    Image
    Multichart
    MultiGauge
    GraphicText
  End Enum

#End Region

  ''' <summary>
  ''' Expanded is 1 and Collapsed 2. A drill status never set is 0, neither expanded nor collapsed.
  ''' </summary>
  Public Enum DrillStatus
    NonImpostato
    Expanded
    Collapsed
  End Enum

  ''' <summary>
  ''' NotSet takes the place of NonImpostato as the zero and default member.
  ''' </summary>
  Public Enum DrillAction
    ''' <summary>
    ''' NotSet is 0, the DRILL_DOWN members are 1 to 6 and the ROLL_UP members 7 to 12. A value from
    ''' 1 to 6 is a drill-down and a value from 7 to 12 is a roll-up.
    ''' </summary>
    NotSet
    DRILL_DOWN_ALL
    DRILL_DOWN_include_next_dimension
    DRILL_DOWN_include_following_dimensions
    DRILL_DOWN_this_value
    DRILL_DOWN_all_values
    DRILL_DOWN_parent_value

    ''' <summary>
    ''' The ROLL_UP members repeat the DRILL_DOWN members in the same order, each six higher:
    ''' DRILL_DOWN_ALL is 1 and ROLL_UP_ALL is 7. Adding a member to only one half breaks that
    ''' offset.
    ''' </summary>
    ROLL_UP_ALL
    ROLL_UP_exclude_next_dimension
    ROLL_UP_exclude_following_dimensions
    ROLL_UP_this_value
    ROLL_UP_all_values
    ROLL_UP_parent_value
    ''' <summary>
    ''' The twelve CamelCase names give each action a second name with the same value:
    ''' DrillDown_ParentValue is 6 and RollUp_ParentValue is 12.
    ''' </summary>
    DrillDown_All = DRILL_DOWN_ALL
    DrillDown_IncludeNextSequence = DRILL_DOWN_include_next_dimension
    DrillDown_IncludeNextSequenceExpanded = DRILL_DOWN_include_following_dimensions
    DrillDown_ThisValue = DRILL_DOWN_this_value
    DrillDown_AllValuesThisField = DRILL_DOWN_all_values
    DrillDown_ParentValue = DRILL_DOWN_parent_value
    RollUp_All = ROLL_UP_ALL
    RollUp_ExcludeNextSequence = ROLL_UP_exclude_next_dimension
    RollUp_ExcludeNextSequenceCollapsed = ROLL_UP_exclude_following_dimensions
    RollUp_ThisValue = ROLL_UP_this_value
    RollUp_AllValuesThisField = ROLL_UP_all_values
    RollUp_ParentValue = ROLL_UP_parent_value
  End Enum

  ''' <summary>
  ''' Values follow declaration order from CountAll 1. CenterPoint is 16, SumQ 17, and
  ''' VarianceWithoutFactor_N_over_N_minus_1 is the last real member at 88. Every name after it is a
  ''' second name for an earlier member.
  ''' </summary>
  Public Enum AggregateFunctionVersion
    NonImpostato
    ''' <summary>
    ''' The ten count members take 1 to 10. Each name containing "Su" pairs with an Over name
    ''' declared at the end: CountNullSuCountAll100 and CountNullOverCountAll are both 5.
    ''' </summary>
    CountAll
    CountNull
    CountNonNull
    CountNullSuNonNull100
    CountNullSuCountAll100
    CountNonNullSuCountAll100
    CountDistinct
    CountDistinctSuCountAll100
    CountDistinctSuCountNonNull100
    CountDistinctSuCountNull100
    ''' <summary>
    ''' Sum is 11, Avg 12, Min 13, Max 14 and Range 15. The second names Mean, MinValue, MaxValue
    ''' and Delta point to these.
    ''' </summary>
    Sum
    Avg
    Min
    Max
    Range
    ''' <summary>
    ''' For example, Min 4 and Max 10 give a center point of 7.
    ''' </summary>
    CenterPoint '(MAX+MIN)/2
    ''' <summary>
    ''' Std is 21 and StdSuAvg100 22. PopulationStandardDeviation equals Std, while
    ''' StatX_Standard_Deviation is a separate member at 81.
    ''' </summary>
    SumQ
    SquareMomentum
    Dev
    Var
    Std
    StdSuAvg100
    ''' <summary>
    ''' IQuartile is 23, Median 24 and IIIQuartile 25. Quartile1 and FirstQuartile both equal 23,
    ''' and Quartile3 and ThirdQuartile equal 25. StatX_Median_Number is a separate member at 69.
    ''' </summary>
    IQuartile '(25%)
    Median '(50%)
    IIIQuartile '(75%)
    ''' <summary>
    ''' The five time totals take 26 to 30 in the same order as the RangeDays and DateDiffDays name
    ''' families, so RangeHours and DateDiffHours are both 27.
    ''' </summary>
    TotalDays
    TotalHours
    TotalMinutes
    TotalSeconds
    TotalMilliseconds
    ''' <summary>
    ''' MinDate is 31, MaxDate 32 and MiddleDate 33. LowerDate, HigherDate, CenterDate and
    ''' MidRangeDate point to these. DateX_Date_Max (45) and DateX_Date_Min (46) are different
    ''' members.
    ''' </summary>
    MinDate
    MaxDate
    MiddleDate
    ''' <summary>
    ''' AvgOfPositive (34) has two second names. ConcatenateDistinct (35) and
    ''' ConcatenateDistinctTrimmed (36) are matched by ConcatenaDistinct_CR and
    ''' ConcatenaDistinct_Trimmed_CR.
    ''' </summary>
    AvgOfPositive
    ConcatenateDistinct
    ConcatenateDistinctTrimmed
    ''' <summary>
    ''' The CountDistinctX and CountX members take 37 to 44. They are not second names of
    ''' CountDistinct (7) or CountAll (1), so a test for those does not match them.
    ''' </summary>
    CountDistinctX_Count_Distinct_Number
    CountDistinctX_Count_Distinct_Number_And_Slash
    CountDistinctX_Count_Distinct_OnGrouping
    CountX_Count_Number
    CountX_Count_Number_And_Slash
    CountX_Count_Parenthesis_Decimal
    CountX_Count_Parenthesis_Integer_DecimalsToThousands
    CountX_Count_Text
    DateX_Date_Max
    DateX_Date_Min
    DateX_Date_Min_And_Max
    DateX_Interval_Max_Number
    DateX_Interval_Mean_Number
    DateX_Interval_Min_And_Max_Number
    DateX_Interval_Min_Number
    ''' <summary>
    ''' PopulationVariance is 52 and SampleVariance, further down, is 58. Neither is a second name
    ''' for Var (20), and StatX_Variance (87) and VarianceWithoutFactor_N_over_N_minus_1 (88) are
    ''' separate again. A test for one variance member matches none of the others.
    ''' </summary>
    PopulationVariance
    QuantileX_Number
    QuantileX_Number_And_Slash
    QuantileX_Parentheses_Decimal
    QuantileX_Parentheses_Integer_DecimalsToThousands
    QuantileX_Text
    SampleVariance
    ''' <summary>
    ''' The StatX_ members run from StatX_Max_Number (59) to StatX_Variance (87). StatX_Min_Number
    ''' is 70, not Min (13), and StatX_Sum_Number is 82, not Sum (11).
    ''' </summary>
    StatX_Max_Number
    StatX_Max_Number_And_Slash
    StatX_Max_Parentheses_Decimal
    StatX_Max_Parentheses_Integer_DecimalsToThousands
    StatX_Max_Text
    StatX_Mean_Number
    StatX_Mean_Number_And_Slash
    StatX_Mean_Parentheses_Decimal
    StatX_Mean_Parentheses_Integer_DecimalsToThousands
    StatX_Mean_Text
    StatX_Median_Number
    StatX_Min_Number
    StatX_Min_Number_And_Slash
    StatX_Min_Parentheses_Decimal
    StatX_Min_Parentheses_Integer_DecimalsToThousands
    StatX_Min_Text
    StatX_Mode_Number
    StatX_Mode_Parentheses_Decimal
    StatX_Mode_Parentheses_Integer_DecimalsToThousands
    StatX_Mode_Text
    StatX_Prod_Number
    StatX_Prod_Text
    StatX_Standard_Deviation
    StatX_Sum_Number
    StatX_Sum_Number_And_Slash
    StatX_Sum_Parentheses_Decimal
    StatX_Sum_Parentheses_Integer_DecimalsToThousands
    StatX_Sum_Text
    StatX_Variance
    VarianceWithoutFactor_N_over_N_minus_1
    CountNullOverCountNonNull = CountNullSuNonNull100
    CountNullOverCountAll = CountNullSuCountAll100
    CountNonNullOverCountAll = CountNonNullSuCountAll100
    CountDistinctOverCountAll = CountDistinctSuCountAll100
    CountDistinctOverCountNonNull = CountDistinctSuCountNonNull100
    CountDistinctOverCountNull = CountDistinctSuCountNull100
    ''' <summary>
    ''' The EquallySpaced names reuse the count values:
    ''' CountAbsoluteOnRecordsOrderedByEquallySpaced_Not_Null is CountNonNull (3) and the _Null form
    ''' is CountNull (2).
    ''' </summary>
    CountAbsoluteOnRecordsOrderedByEquallySpaced_Not_Null = CountNonNull
    CountAbsoluteOnRecordsOrderedByEquallySpaced_Null = CountNull
    CountPercentualOnRecordsOrderedByEquallySpaced_Null_Over_Not_Null = CountNullSuNonNull100
    CountPercentualOnRecordsOrderedByEquallySpaced_Null_Over_Total = CountNullSuCountAll100
    CountPercentualOnRecordsOrderedByEquallySpaced_Not_Null_Over_Total = CountNonNullSuCountAll100
    CountDistinctAbsoluteOnRecordsOrderedByEquallySpaced = CountDistinct
    CountDistinctPercentualOnRecordsOrderedByEquallySpaced_Over_Total = CountDistinctSuCountAll100
    CountDistinctPercentualOnRecordsOrderedByEquallySpaced_Over_Not_Null = CountDistinctSuCountNonNull100
    CountDistinctPercentualOnRecordsOrderedByEquallySpaced_Over_Null = CountDistinctSuCountNull100
    Mean = Avg
    MinValue = Min
    MaxValue = Max
    Delta = Range
    MidRange = CenterPoint
    SumOfSquares = SumQ
    PopulationStandardDeviation = Std
    StdOverAvg = StdSuAvg100
    ''' <summary>
    ''' RelativeStandardDeviationPercentualeOverMean and StdOverAvg are both StdSuAvg100, 22.
    ''' </summary>
    RelativeStandardDeviationPercentualeOverMean = StdSuAvg100
    Quartile1 = IQuartile
    FirstQuartile = IQuartile
    Quartile3 = IIIQuartile
    ThirdQuartile = IIIQuartile
    RangeDays = TotalDays
    RangeHours = TotalHours
    RangeMinutes = TotalMinutes
    RangeSeconds = TotalSeconds
    RangeMilliseconds = TotalMilliseconds
    DateDiffDays = TotalDays
    DateDiffHours = TotalHours
    DateDiffMinutes = TotalMinutes
    DateDiffSeconds = TotalSeconds
    DateDiffMilliseconds = TotalMilliseconds
    LowerDate = MinDate
    HigherDate = MaxDate
    CenterDate = MiddleDate
    MidRangeDate = MiddleDate
    AveragePositiveValues = AvgOfPositive
    AverageOnPositiveValues_Excluding_Zero = AvgOfPositive
    ConcatenaDistinct_CR = ConcatenateDistinct
    ConcatenaDistinct_Trimmed_CR = ConcatenateDistinctTrimmed
  End Enum

  ''' <summary>
  ''' SelectInto is 1 and InsertInto 5. Each of the five has exactly one second name below;
  ''' AsQueryInInsertInto is 5.
  ''' </summary>
  Public Enum CreateTableFromQueryCommandScheme
    NonImpostato
    SelectInto
    SelectIntoTable
    CreateTableAs
    CreateTable
    InsertInto
    WithSubQueryInFromInSelectStarInto = SelectInto
    SelectStarToTable = SelectIntoTable
    AsSubQueryInCreateTable = CreateTableAs
    AsQueryInBlockInCreateTable = CreateTable
    AsQueryInInsertInto = InsertInto
  End Enum

  ''' <summary>
  ''' Stile da inserire prima e dopo il nome in SQL
  ''' </summary>
  ''' <remarks></remarks>
  Public Enum TipoDelimiterSQL
    ''' <summary>
    ''' The styles Quadre to Graffe take 1 to 6, Custom is 7 and None follows at 8. A style inserted
    ''' before None shifts it and makes any stored 8 mean something else.
    ''' </summary>
    NonImpostato
    Quadre
    Virgolette
    Apici
    AccentoGrave
    Cancelletto
    Graffe
    Custom
    ''' <summary>
    ''' None is an explicit "no delimiter" choice with value 8. NonImpostato (0) means no delimiter
    ''' style was ever chosen.
    ''' </summary>
    None
  End Enum

  Public Enum NameUsageInSQL
    NonImpostato
    SelectField
    FromObject
    InFromOnly
    InSELECTHeterogeneous
    Queries
    ''' <summary>
    ''' InFROM is FromObject (2), not InFromOnly (3), although both names mention FROM.
    ''' </summary>
    InFROM = FromObject
  End Enum

  ''' <summary>
  ''' Automatic is 1, UseAlways 2 and UseNever 3. UseNever is an explicit choice, unlike the unset
  ''' 0.
  ''' </summary>
  Public Enum SchemaNameUsage
    NonImpostato
    Automatic
    UseAlways
    UseNever
  End Enum

  ''' <summary>
  ''' Posizione che il componente ha sulla pagina di report / grid
  ''' </summary>
  ''' <remarks></remarks>
  Public Enum ComponenteReport
    ''' <summary>
    ''' The mixed-case members take 1 to 8. The upper-case names COLONNA to RIGATOTALECOLONNE take 9
    ''' to 14 as members of their own, not as second names, so RIGA (13) equals none of the first
    ''' eight.
    ''' </summary>
    NonImpostato
    Orizzontale
    Verticale
    Cross
    TotaleRiga
    TotaleColonna
    TotaleRigaCross
    TotaleColonnaCross
    TotaleCrossCross
    COLONNA
    COLONNATOTALERIGHE
    INCROCIO
    INCROCIOVALORI
    RIGA
    RIGATOTALECOLONNE
  End Enum

  ''' <summary>
  ''' Utilizzabilità della funzione
  ''' </summary>
  ''' <remarks></remarks>
  Public Enum UtilizzabilitaFunzione
    ''' <summary>
    ''' QualunqueDBField is 1 and carries the five second names below. The other members, 2 to 7,
    ''' have none.
    ''' </summary>
    NonImpostato
    QualunqueDBField
    VariabiliStringa
    VariabiliNumeriche
    VariabiliData
    NonNumericTutti
    NumericNessuno
    NumericTutti
    Tutti = QualunqueDBField
    AggregationOverGridCells = QualunqueDBField
    All = QualunqueDBField
    BidimensionalGridAndCard = QualunqueDBField
    Grid = QualunqueDBField
  End Enum

  ''' <summary>
  ''' Modalita di join.
  ''' </summary>
  ''' <remarks></remarks>
  Public Enum ModalitaDiJoin
    NonImpostato
    Inner
    LeftOuter
    RightOuter
    FullOuter
  End Enum

  Public Enum ModalitaDiSliding
    ''' <summary>
    ''' NonImpostato is 0 here, so Orizzontale and Verticale are 1 and 2, not 0 and 1.
    ''' </summary>
    NonImpostato
    Orizzontale
    Verticale
    ''' <summary>
    ''' The export option forms' column list: controls stacked one under the other in a frame
    ''' that scrolls, as Verticale lays them out.
    ''' </summary>
    SlidingRiquadroAutoScroll = Verticale
  End Enum

  ''' <summary>
  ''' Riga is 1, Colonna 2, AltraMisuraOFunzione 3 and SezioneVerticale 4.
  ''' </summary>
  Public Enum DimensioneLabelChart
    NonImpostato
    Riga
    Colonna
    AltraMisuraOFunzione
    SezioneVerticale
    Row = Riga
    Col = Colonna
    Measure = AltraMisuraOFunzione
  End Enum

  ''' <summary>
  ''' TipoLabelChart reuses names from DimensioneLabelChart. Riga is 1 and Colonna 2 in both, but
  ''' SezioneVerticale is 3 here and 4 there, so converting between the two by number changes that
  ''' label.
  ''' </summary>
  Public Enum TipoLabelChart
    NonImpostato
    BloccoCombinazione
    Misura
    FunctionForGrid
    Block = BloccoCombinazione
    Series = BloccoCombinazione
    Riga = BloccoCombinazione
    Value = Misura
    RowOfMeasure = Misura
    Colonna = Misura
    Funzione = FunctionForGrid
    ColOfFunction = FunctionForGrid
    SezioneVerticale = FunctionForGrid
  End Enum

  ''' <summary>
  ''' Colonna is 1, Riga 2, Cross 3, VerticalSection 4, HorizontalSection 5 and NonInGrid 6. Riga is
  ''' 2 here but 1 in DimensioneLabelChart, so the same name does not carry the same number across
  ''' these enums.
  ''' </summary>
  Public Enum DisposizioneReportField
    NonImpostato
    Colonna
    Riga
    Cross
    VerticalSection
    HorizontalSection
    NonInGrid
    ColonnaOSezioneVerticale = Colonna
    RigaOSezioneOrizzontale = Riga
    ReportGridRow = Riga
    SezioneVerticale = VerticalSection
    SezioneOrizzontale = HorizontalSection
  End Enum

  ''' <summary>
  ''' NessunaLabel (1) is an explicit choice of no label. The single and multiple label layouts are
  ''' 2 to 4.
  ''' </summary>
  Public Enum DisposizioneLabelCross
    NonImpostato
    NessunaLabel
    SingolaLabel
    MultipleLabelInRiga
    MultipleLabelInColonna
  End Enum

  ''' <summary>
  ''' ReportDimension is 1, ReportMeasure 2, ValueStack 3, ReportFieldSpacer 4 and GridFunction 5.
  ''' The members from CustomField (6) to SubTotalDimension (14) have no second names.
  ''' </summary>
  Public Enum TipoReportField
    NonImpostato
    ReportDimension
    ReportMeasure
    ValueStack
    ReportFieldSpacer
    GridFunction
    CustomField
    DerivedIntervalBand
    DimensionCustomGrouping
    ExistingField
    Expression
    IntervalBand
    ReportBlock
    ROOT
    SubTotalDimension
    ''' <summary>
    ''' ReportDimension has three second names, ReportMeasure four, ValueStack four, GridFunction
    ''' three and ReportFieldSpacer one. The bare word Function is a Visual Basic keyword, so that
    ''' second name ends in an underscore.
    ''' </summary>
    Dimension = ReportDimension
    ReportGridRowOrColumn = ReportDimension
    DimensionField = ReportDimension
    Measure = ReportMeasure
    IsMeasure = ReportMeasure
    ReportGridXYMeasure = ReportMeasure
    Optional_MeasureField = ReportMeasure
    FieldStack = ValueStack
    Stack = ValueStack
    STACKED = ValueStack
    ReportGridFieldStack = ValueStack
    Function_ = GridFunction
    Funzione = GridFunction
    StratificatoreGrid = GridFunction
    Spacing = ReportFieldSpacer
  End Enum

  Public Enum CellRole
    NonImpostato
    ''' <summary>
    ''' The row header roles 1 to 7 and the column header roles 8 to 14 keep the same order, so each
    ''' column header role is its row counterpart plus 7: CellHeaderRowMeasure 4 pairs with
    ''' CellHeaderColumnMeasure 11. Adding a role to only one group breaks that offset.
    ''' </summary>
    CellHeadersHorizontalSections
    CellHeaderRowDimension
    CellHeaderRowDimensionForCross
    CellHeaderRowMeasure
    CellRowHeaderCrossMeasure
    CellHeaderRowFunctionForGrid
    CellRowHeaderCrossFunctionForGrid
    CellHeadersVerticalSections
    CellHeaderColumnDimension
    CellHeaderColumnDimensionForCross
    CellHeaderColumnMeasure
    CellColumnHeaderCrossMeasure
    CellHeaderColumnFunctionForGrid
    CellColumnHeaderCrossFunctionForGrid
    ''' <summary>
    ''' The value roles follow. CellRowDimension is 15 and CellColumnDimension 16, then the measure
    ''' roles take 19 to 21 and the function roles 22 to 24, each in row, column, cross order.
    ''' </summary>
    CellRowDimension
    CellColumnDimension
    ColumnCrossHeaderValuesFromRowDimension
    RowCrossHeaderValuesFromColumnDimension
    CellRowMeasure
    CellColumnMeasure
    CellCrossMeasure
    CellRowFunctionForGrid
    CellColumnFunctionForGrid
    CellCrossFunctionForGrid
    ''' <summary>
    ''' The totals are 25 to 29 and the total labels 30 to 33. Each pair gives the plain form first,
    ''' then the ForCross form.
    ''' </summary>
    CellRowTotal
    CellRowTotalForCross
    CellColumnTotal
    CellColumnTotalForCross
    CellTotalCross
    CellLabelRowTotal
    CellLabelRowTotalForCross
    CellLabelColumnTotal
    CellLabelColumnTotalForCross
    ''' <summary>
    ''' Reserved sits in the middle of the cell roles. Removing it would renumber every role
    ''' declared after it.
    ''' </summary>
    Reserved
    CellRowBlockSpace
    CellColBlockSpace
    CellSpacerObjectCol_Header
    CellSpacerObjectRow_Header
    ''' <summary>
    ''' NoRoleForError and NotSet are both 0, so an unassigned role, a role marked as an error and
    ''' NotSet all compare equal.
    ''' </summary>
    NoRoleForError = NonImpostato
    NotSet = NonImpostato
    ColumnDimensionHeader = CellHeaderColumnDimension
    RowDimensionHeader = CellHeaderRowDimension
    ColumnDimensionHeaderIfCrossComponentExists = CellHeaderColumnDimensionForCross
    RowDimensionHeaderIfCrossExists = CellHeaderRowDimensionForCross
    ColumnMeasureHeader = CellHeaderColumnMeasure
    RowMeasureHeader = CellHeaderRowMeasure
    ColumnMeasureHeaderInCrossComponent = CellColumnHeaderCrossMeasure
    RowMeasureHeaderInCrossComponent = CellRowHeaderCrossMeasure
    ColumnFunctionForGridHeader = CellHeaderColumnFunctionForGrid
    RowFunctionForGridHeader = CellHeaderRowFunctionForGrid
    ColumnFunctionForGridHeaderInCrossComponent = CellColumnHeaderCrossFunctionForGrid
    RowFunctionForGridHeaderInCrossComponent = CellRowHeaderCrossFunctionForGrid
    ColumnDimensionValue = CellColumnDimension
    RowDimensionValue = CellRowDimension
    ColumnMeasureValue = CellColumnMeasure
    RowMeasureValue = CellRowMeasure
    CrossMeasureValue = CellCrossMeasure
    ColumnFunctionForGridValue = CellColumnFunctionForGrid
    RowFunctionForGridValue = CellRowFunctionForGrid
    CrossFunctionForGridValue = CellCrossFunctionForGrid
    RowTotal = CellRowTotal
    RowTotalInCrossComponent = CellRowTotalForCross
    ColumnTotal = CellColumnTotal
    ColumnTotalInCrossComponent = CellColumnTotalForCross
    CrossTotal = CellTotalCross
    ''' <summary>
    ''' These five names point at value roles: GradientBlockText is CellColumnMeasure (20),
    ''' GradientBlockValue is CellColumnFunctionForGrid (23), MeasureFormula is CellRowMeasure (19),
    ''' MeasureValue is CellRowFunctionForGrid (22) and WhiteBlockText is CellCrossMeasure (21).
    ''' </summary>
    GradientBlockText = CellColumnMeasure
    GradientBlockValue = CellColumnFunctionForGrid
    MeasureFormula = CellRowMeasure
    MeasureValue = CellRowFunctionForGrid
    WhiteBlockText = CellCrossMeasure
    TotaleRiga = CellRowTotal
    TotaleColonna = CellColumnTotal
    RowTotalLabel = CellLabelRowTotal
    RowTotalLabelInCrossComponent = CellLabelRowTotalForCross
    ColumnTotalLabel = CellLabelColumnTotal
    ColumnTotalLabelInCrossComponent = CellLabelColumnTotalForCross
    VerticalSectionHeader = CellHeadersVerticalSections
    HorizontalSectionHeader = CellHeadersHorizontalSections
    HeaderSectionVert = CellHeadersVerticalSections
    HeaderSectionHoriz = CellHeadersHorizontalSections
    CellSpacerObjectRowHeader = CellSpacerObjectRow_Header
    CellSpacerObjectColHeader = CellSpacerObjectCol_Header
    RowSpacingFieldHeader = CellSpacerObjectRow_Header
    ColumnSpacingFieldHeader = CellSpacerObjectCol_Header
    RowSpace = CellRowBlockSpace
    RowSpacing = CellRowBlockSpace
    ColSpace = CellColBlockSpace
    ColSpacing = CellColBlockSpace
    ''' <summary>
    ''' COLONNATOTALENOMETOTALE is CellLabelRowTotal (30) and RIGANOMETOTALE is CellLabelColumnTotal
    ''' (32). The two long names are their ForCross forms, 31 and 33.
    ''' </summary>
    COLONNATOTALENOMETOTALE = CellLabelRowTotal
    ColonnaTotaleRigheOTotaleInNomeColonnaTotaleRigheRoleRiga = CellLabelRowTotalForCross
    RIGANOMETOTALE = CellLabelColumnTotal
    RigaTotaleColonneOTotaleInNomeRigaTotaleRole = CellLabelColumnTotalForCross
  End Enum

  Public Enum TypeStyleInEdit
    ''' <summary>
    ''' NonInpostato is the zero and default member of this enum.
    ''' </summary>
    NonInpostato
    ''' <summary>
    ''' Value is 1, Header 2, Section 3, Total 4 and TotalLabel 5. StyleCategory uses a different
    ''' order, with Headers at 1.
    ''' </summary>
    Value
    Header
    Section
    Total
    TotalLabel
    ValueCellAndEffect_StyleWithAlternatesSR = Value
    HeaderCellAndEffect_StyleWithAlternatesSR = Header
    SectionCellAndEffect_StyleWithAlternatesSR = Section
    TotalCellAndEffect_StyleWithAlternatesSR = Total
    TotalLabelCellAndEffect_StyleWithAlternatesSR = TotalLabel
  End Enum

  ''' <summary>
  ''' The values line up with TypeOfReportDocumentObject member by member: 1 for the grid, 2 for the
  ''' image box, 3 for the text box. Reordering either enum breaks any conversion done by number.
  ''' </summary>
  Public Enum TipoObjectOnReportPage
    NonImpostato
    PortionOfReportGridVisual
    PortionReportImageBox
    ReportTextBox
  End Enum

  ''' <summary>
  ''' MostraTotali is 1 and NascondiTotali 2. The unset 0 is neither.
  ''' </summary>
  Public Enum StatoShowTotals
    NonImpostato
    MostraTotali
    NascondiTotali
  End Enum

  Public Enum Align

    ''' <summary>
    ''' Left, Center and Right are 1 to 3 and line up number for number with Top, Middle and Bottom
    ''' in VAlign. SuCoordinata is 4 in both.
    ''' </summary>
    NonImpostato
    Left
    Center
    Right
    SuCoordinata

  End Enum

  Public Enum VAlign

    NonImpostato
    Top
    Middle
    Bottom
    SuCoordinata

  End Enum

  ''' <summary>
  ''' OK is 1 and Cancel 2. An unset result is 0, which is neither.
  ''' </summary>
  Public Enum DialogResultCustom
    NonImpostato
    OK
    Cancel
  End Enum

  ''' <summary>
  ''' Numerico is 1 and Key 6. The two EntroTrajectorySet schemes, 4 and 5, are separate from
  ''' Numerico and Qualitativo, and NessunaTrasformazione (3) is an explicit choice.
  ''' </summary>
  Public Enum SchemaTrasformatorio
    NonImpostato
    Numerico
    Qualitativo
    NessunaTrasformazione
    NumericoEntroTrajectorySet
    QualitativoEntroTrajectorySet
    Key
  End Enum

#Region " Enum specifici di trattamento dei task gerarchici "

  Public Enum TipoDiTaskGerarchico
    NonImpostato
    TrasformazionePreliminaryFiltering
    TrasformazioneCategorization
    TrasformazioneNullValues
    TrasformazioneFormatting
    TrasformazioneFinalNumeric
  End Enum

  ''' <summary>
  ''' VerificaOK is 7. The six failed checks take 1 to 6 and the four Troncamento outcomes take 8 to
  ''' 11, so a valid value above VerificaOK is always a truncation outcome, never a failed check.
  ''' </summary>
  Public Enum EsitoVerificaCategorizzazione
    NonImpostato
    ClassificazioneIncompleta
    TrovatoEstremoClasseTipoDatoErrato
    TrovataLabelVuota
    TargetNumericaEtTrovatoLabelClasseNonNumerica
    RelazioneOrdineViolata
    LabelDuplicata
    VerificaOK
    ''' <summary>
    ''' The truncation outcomes come in pairs, left then right, each giving the
    ''' UtenteVuoleCorreggere form before the UtenteAcconsente form: 8 and 9 for the left side, 10
    ''' and 11 for the right.
    ''' </summary>
    TroncamentoSinistroUtenteVuoleCorreggere
    TroncamentoSinistroUtenteAcconsente
    TroncamentoDestroUtenteVuoleCorreggere
    TroncamentoDestroUtenteAcconsente
  End Enum

  Public Enum EsitoConfrontoValoreConModalita
    NonImpostato
    DatoUgualeASingolaModalita
    DatoContenutoInClasseOCategoria
    DatoLeftTroncatoDaClassificazioneContinua
    DatoRightTroncatoDaClassificazioneContinua
    DatoNonPresente
  End Enum

  ''' <summary>
  ''' Members 1 to 5 line up with EsitoConfrontoValoreConModalita: exact value, inside a class or
  ''' category, left truncated, right truncated, not found.
  ''' </summary>
  Public Enum EsitoDiRicercaModalitaInDistribuzione
    NonImpostato
    DatoUgualeASingolaModalita
    DatoContenutoInCategoriaOClasse
    DatoLeftTroncatoDaClassificazioneContinua
    DatoRightTroncatoDaClassificazioneContinua
    DatoNonPresenteOAllocabile
  End Enum

  ''' <summary>
  ''' The values here do not line up with the two search result enums. LeftTroncato is 4 and
  ''' RightTroncato 5 here, but 3 and 4 there, and Missing is 1 rather than 5.
  ''' </summary>
  Public Enum TipoDiAllocazioneDato

    NonImpostato

    Missing

    InTabella

    Filtrato

    LeftTroncato

    RightTroncato

  End Enum

#End Region

  ''' <summary>
  ''' Histogram2D and Lines2D are 1 and 2 here, but 5 and 6 in TipoMultichartLinkedToGrid. Cast
  ''' between the two enums by name, not by number.
  ''' </summary>
  Public Enum TypeOfLinesOrHistogram2D
    NonImpostato
    Histogram2D
    Lines2D
    Bands2D
    ''' <summary>
    ''' Histogram and ISTOGRAMMAASOLO are 1, and Lines and LINEEPUNTI are 2. Bands2D (3) has no
    ''' second name.
    ''' </summary>
    Histogram = Histogram2D
    ISTOGRAMMAASOLO = Histogram2D
    Lines = Lines2D
    LINEEPUNTI = Lines2D
  End Enum

  ''' <summary>
  ''' AlternanzaOR is 1, AlternanzaAND 2, AlternanzaXOR 3 and RigheEColonne 4. Both is AND (2) and
  ''' Either_or is OR (1), the reverse of ColorMixingMode, where AND is 1 and OR 2.
  ''' </summary>
  Public Enum TipoAlternanza
    NonImpostato
    AlternanzaOR
    AlternanzaAND
    AlternanzaXOR
    RigheEColonne
    Both = AlternanzaAND
    Either_or = AlternanzaOR
    Exclusive = AlternanzaXOR
  End Enum

  Public Enum ModalitaFileExport
    NonImpostato
    Append
    CreateOverwrite
  End Enum

  ''' <summary>
  ''' Delimitato (1) and Spaziato (2) match CSV (1) and SpacedColumns (2) in TextExportMode, which
  ''' adds CSV_Speciale at 3.
  ''' </summary>
  Public Enum ModalitaFileTesto
    NonImpostato
    Delimitato
    Spaziato
  End Enum

  Public Enum TextExportMode
    NonImpostato
    CSV
    SpacedColumns
    CSV_Speciale
  End Enum

  ''' <summary>
  ''' LeaveTextUnchanged is 1, with the second name Unchanged. UseThisText is 2, with the second
  ''' names UserText and UseAlternativeText.
  ''' </summary>
  Public Enum TextTreatment
    NonImpostato
    LeaveTextUnchanged
    UseThisText
    Unchanged = LeaveTextUnchanged
    UserText = UseThisText
    UseAlternativeText = UseThisText
  End Enum

  Public Enum SubsettingType
    NonImpostato
    AllRecords
    FirstRecords
    RandomSample
  End Enum

  ''' <summary>
  ''' ConversioneAnnullata is 3 here, while Annullato in EsitoBackup is 1, so the cancelled outcomes
  ''' do not share a number.
  ''' </summary>
  Public Enum EsitoConversione
    NonImpostato
    ConversioneImpossibile
    ConversioneEffettuata
    ConversioneAnnullata
  End Enum

  Public Enum EsitoBackup
    NonImpostato
    Annullato
    OK
  End Enum

  Public Enum TargetType
    NonImpostato
    Numerico
    Stringa
    AsOriginal
  End Enum

  Public Enum StatoImmagineInMemoriaDelFile
    NonImpostato
    MemoriaContieneDataTableDaCuiFileModificatoEstratto
    MemoriaContieneImmagineIdenticaFile
  End Enum

#Region " Enum aggiunti per la pivot table & store data "

  Public Enum TypeOfSourceCode
    NonImpostato
    AggregateFunctionForRecords
    AggregateFunctionForGridTotals
    GridFunction
    GridCondition
  End Enum

  Public Enum ScopoAlarmEffect
    NonImpostato
    ApplyToValues
    ApplyToTotals
    ApplyWherever
  End Enum

#End Region

  Public Enum UserType
    NonImpostato
    Professional
    Company
  End Enum

  ''' <summary>
  ''' UniversalDemo is 1 and ClientVersion 5. Trial is a second name for 1.
  ''' </summary>
  Public Enum TypeOfEdition
    NonImpostato
    UniversalDemo
    QuickReporting
    FullReporting
    FullIntegration
    ClientVersion
    Trial = UniversalDemo
  End Enum

  ''' <summary>
  ''' Allowed is 1, with the second name AllowDuplication, and Forbidden is 2.
  ''' </summary>
  Public Enum ImpostazioneReplicazione
    NonImpostato
    Allowed
    Forbidden
    AllowDuplication = Allowed
  End Enum

  ''' <summary>
  ''' The browser choices take 1 to 5, with WindowsDefault at 4 and Other at 5. Default is a Visual
  ''' Basic keyword, so that second name is written in brackets and still refers to 4.
  ''' </summary>
  Public Enum PreferredBrowserChoice
    NonImpostato
    Firefox
    MSIE
    Internal
    WindowsDefault
    Other
    InternetExplorer = MSIE
    InternalBrowser = Internal
    [Default] = WindowsDefault
    External = Other
  End Enum

  ''' <summary>
  ''' StandardSecurity is 1 here and in SQLServerAuthentication, and the other choice is 2 in both
  ''' enums.
  ''' </summary>
  Public Enum OracleAuthentication
    NonImpostato
    StandardSecurity
    TrustedConnection
  End Enum

  Public Enum DriverOracle
    NonImpostato
    Oracle
    Microsoft
  End Enum

  Public Enum SQLServerAuthentication
    NonImpostato
    StandardSecurity
    IntegratedSecurity
  End Enum

  ''' <summary>
  ''' SQLServer to ConnessioneCustom take 1 to 11 and the later kinds take 12 to 30. The later ones
  ''' are members of their own, so a test for SQLServer (1) matches neither SQLServer2005 (12) nor
  ''' SQLServerDotNet (27).
  ''' </summary>
  Public Enum TypeOfConnection
    NonImpostato
    SQLServer
    Oracle
    DB2
    AS400
    Sybase
    MySQL
    Access
    VisualFoxPro
    Excel
    Text
    ConnessioneCustom
    ''' <summary>
    ''' These two members come after ConnessioneCustom, so ConnessioneCustom is neither the last nor
    ''' the highest value in the enum.
    ''' </summary>
    SQLServer2005
    SQLServer2005mdf
    AccessOdbc
    ''' <summary>
    ''' The four dBase members take 15 to 18, each a separate value.
    ''' </summary>
    dBase
    dBase3
    dBase4
    dBase5
    MSExcel92
    MySQLOledb
    OracleODBC
    OracleOledb
    OracleOledbLegacy
    OracleSQLClientDotNet
    PostgreSQLNpgsqlDotNET
    PostgreSQLOledb
    SQLServerDotNet
    SqlServerOdbc
    SQLServerOleDB
    SQLServerOleDBWithUser
  End Enum

  Public Enum CellValueType
    ''' <summary>
    ''' The content kinds from HeaderOfReportField to NothingValue take 1 to 12.
    ''' </summary>
    NonImpostato
    'contenuto valore su intestazione tabella
    HeaderOfReportField
    'contenuto dimensione
    ValueDimension
    'contenuto misura
    ValueMeasure
    'contenuto funzioneForGrid
    ValueFunctionForGrid
    'contenuto totale di griglia misura
    TotalMeasure
    'contenuto totale di griglia funzioneForGrid
    TotalFunctionForGrid
    'label del totale misura o funzione
    TotalReportLabel_Measure
    ''' <summary>
    ''' TotalReportLabel_Measure is 7 and TotalReportLabel_GridFunction 8. Their second names
    ''' TotalName and TotalNameGridFunction keep those values.
    ''' </summary>
    TotalReportLabel_GridFunction
    'contenuto vuoto per fare lo spacing di un report
    Spacing
    'contenuto nullo
    NullValue
    'nessun record
    NoRecord
    'contenuto vuoto senza particolare significato
    NothingValue
    ''' <summary>
    ''' NotSet is a separate member from NonImpostato. A CellValueType left at its default is
    ''' NonImpostato (0), not NotSet.
    ''' </summary>
    NotSet
    ''' <summary>
    ''' After NotSet (13) come RolledUp (14) through HeaderSection (26). HeaderSection (26) and
    ''' HeaderValueOfSection (17) are different values.
    ''' </summary>
    RolledUp
    NotApplicable
    NoMatchingField
    HeaderValueOfSection
    DummySectionHeaderValue
    DummyFieldHeaderValue
    'contenuto valore infinity o NaN
    CellValueTypeInfinityOrNaN
    ''' <summary>
    ''' BlankWithNoText is 21 and has the second name Empty.
    ''' </summary>
    BlankWithNoText
    CellaFusioneFormulaInConstruction
    CellaFusioneHeaderSectionInConstruction
    CellDensity
    HeaderFusion
    HeaderSection
    DatoDiDimensione = ValueDimension
    DatoDiMeasure = ValueMeasure
    DatoDiGridFunction = ValueFunctionForGrid
    DatoDiMeasureTotal = TotalMeasure
    DatoDiGridFunctionTotal = TotalFunctionForGrid
    ReportFieldHeader = HeaderOfReportField
    DatoDiSezione = HeaderValueOfSection
    TotalLabelsOnMeasure = TotalReportLabel_Measure
    TotalLabelsOnGridFunction = TotalReportLabel_GridFunction
    ''' <summary>
    ''' Nine names below equal CellValueTypeInfinityOrNaN (20), among them Errore, FormatError and
    ''' NotANumber. An evaluation error and a NaN cell therefore carry the same value, and this enum
    ''' alone cannot tell them apart.
    ''' </summary>
    InfinityOrNaN = CellValueTypeInfinityOrNaN
    Null = NullValue
    ''' <summary>
    ''' NoneOfTheAbove and BlockText equal ValueMeasure (3), Numerico equals TotalMeasure (5), and
    ''' OK and NoValue equal NothingValue (12).
    ''' </summary>
    NoneOfTheAbove = ValueMeasure
    Numerico = TotalMeasure
    OK = NothingValue
    Infinito = CellValueTypeInfinityOrNaN
    ErrorInCalc = CellValueTypeInfinityOrNaN
    TotalName = TotalReportLabel_Measure
    TotalNameGridFunction = TotalReportLabel_GridFunction
    Empty = BlankWithNoText
    Errore = CellValueTypeInfinityOrNaN
    FormatError = CellValueTypeInfinityOrNaN
    ErrorInFunction = CellValueTypeInfinityOrNaN
    EvaluationError = CellValueTypeInfinityOrNaN
    InfinitoNonDefinito = CellValueTypeInfinityOrNaN
    NotANumber = CellValueTypeInfinityOrNaN
    NoData = NoRecord
    NoValue = NothingValue
    ''' <summary>
    ''' Value is ValueFunctionForGrid (4), not ValueMeasure (3), and Total is TotalFunctionForGrid
    ''' (6), not TotalMeasure (5).
    ''' </summary>
    Value = ValueFunctionForGrid
    Total = TotalFunctionForGrid
    BlockText = ValueMeasure
    BlockValue = ValueFunctionForGrid
  End Enum

  ''' <summary>
  ''' Most of the first fifteen roles come in pairs with the Row and Col halves swapped:
  ''' RowBlock_ColObject 1 with RowObject_ColBlock 2, RowBlockTot_ColObject 4 with
  ''' RowObject_ColBlockTot 5, and so on up to RowBlockSpace_Nothing 14 with Nothing_ColBlockSpace
  ''' 15.
  ''' </summary>
  Public Enum PositionRole
    NonImpostato
    RowBlock_ColObject
    RowObject_ColBlock
    RowBlock_ColBlock
    RowBlockTot_ColObject
    RowObject_ColBlockTot
    RowBlockTot_ColBlockTot
    RowBlockHeader_ColObject
    RowObject_ColBlockHeader
    RowBlockSectionHeader_ColObject
    RowObject_ColBlockSectionHeader
    RowNothing_ColObject
    RowObject_ColNothing
    RowNothing_ColNothing
    RowBlockSpace_Nothing
    Nothing_ColBlockSpace
    ''' <summary>
    ''' TotalLabel (16) is a member of its own. TotalLabelOnRowCell, TotalLabelOnColumnCell and
    ''' TotalLabelOnTwoAxes below are second names for 4, 5 and 6.
    ''' </summary>
    TotalLabel
    Cell_Template
    Cell_Template_TransposedInHeaderSection
    ColSpacing
    Dimension
    DimensionTotal
    HeaderSectionValueInDetail
    HeaderSectionValueInDetail_CellTemplate
    HeaderSectionValueInDetail_CellTemplate_TransposedInHeaderSection
    HeaderSectionValueInDetail_TransposedInHeaderSection
    HeaderSectionValueInTotal
    HeaderSectionValueInTotal_TransposedInHeaderSection
    LabelHorizontalTotalOnRowCell
    LabelHorizontalTotalOnTwoAxes
    LabelVerticalTotalOnColumnCell
    NotAMember
    RowSpacing
    TitleHorizontalColumnCell
    TitleSectionHoriz
    TitleSectionVert
    TitleVerticalRowCell
    ''' <summary>
    ''' Each member from 1 to 6 has two second names: RowCell and Detail are both 1, and
    ''' MeasureOnTwoAxes and Detail_CrossTab are both 3.
    ''' </summary>
    RowCell = RowBlock_ColObject
    Detail = RowBlock_ColObject
    ColumnCell = RowObject_ColBlock
    Detail_TransposedInHeaderSection = RowObject_ColBlock
    MeasureOnTwoAxes = RowBlock_ColBlock
    Detail_CrossTab = RowBlock_ColBlock
    TotalLabelOnRowCell = RowBlockTot_ColObject
    Total_Group = RowBlockTot_ColObject
    TotalLabelOnColumnCell = RowObject_ColBlockTot
    Total_Group_TransposedInHeaderSection = RowObject_ColBlockTot
    TotalLabelOnTwoAxes = RowBlockTot_ColBlockTot
    Total_Group_CrossTab = RowBlockTot_ColBlockTot
  End Enum

  Public Enum RemoteRealTimeEffectType
    NonImpostato
    RefreshWanted
    RefreshNotWanted
  End Enum

  ''' <summary>
  ''' TableFunction is 1, OtherFunction 2 and StoredProcedure 3. DBObjectTypeCategory holds the same
  ''' three at 11 to 13, ten higher.
  ''' </summary>
  Public Enum ProcedureKind
    NonImpostato
    TableFunction
    OtherFunction
    StoredProcedure
  End Enum

  Public Enum KindOf_DBObject
    NonImpostato
    BaseObject
    RealObject
    QueryResult
    QueryResultWithETL
  End Enum

  ''' <summary>
  ''' None is 2 here, the value of SuAlberoDBObjects, not 0 as in MeterLayout. OnPanel and Table are
  ''' both SuPuntoESizePrestabiliti, 1.
  ''' </summary>
  Public Enum DBObjectRoleInDesigner
    NonImpostato
    SuPuntoESizePrestabiliti
    SuAlberoDBObjects
    None = SuAlberoDBObjects
    OnPanel = SuPuntoESizePrestabiliti
    Table = SuPuntoESizePrestabiliti
  End Enum

  ''' <summary>
  ''' The panel modes take 1 to 8. NonSpecificata is a second name for 0, Query and DBDesigner are
  ''' DesignerQuery (2), and LoadTask and OnModuleActivation are DesignerLoadTask (3).
  ''' </summary>
  Public Enum ModalitaPannelloRelazioni
    NonImpostato
    RelationshipViewer
    DesignerQuery
    DesignerLoadTask
    JoinPathDisplayerInDesignerQuery
    JoinPathDisplayerInDesignerLoadTask
    SelezionePath_SpecificDBObject
    SelezionePath_Universe
    UniverseOfDBItems_Viewer
    NonSpecificata = NonImpostato
    Query = DesignerQuery
    DBDesigner = DesignerQuery
    LoadTask = DesignerLoadTask
    OnModuleActivation = DesignerLoadTask
  End Enum

  Public Enum WorkingModeDBReader
    NonImpostato
    InvokeEventOnly
    OutputOnUploadedDBTable
    OutputArrayInvokeEvents
    OutputDataTable
    OutputDataTableQuickPreview
    AsArrayslist
    DataGrid_Ram
    DataGrid_Ram_CacheFast
    DBReader
    FromDBObject
    QuickPreview
    Reader
    UploadNativeCapacity
  End Enum

  Public Enum TipoDiEntitaAssociateALabel
    NonImpostato
    Frequenza
    FrequenzaAndIntensita
  End Enum

  ''' <summary>
  ''' Icons take their numbers from declaration order: EvenienzaInattesa is 1, FunctionForGrid 19,
  ''' RootAlarms 65, RootTotals 69, and TXT, the last member, is 102.
  ''' </summary>
  Public Enum Icone
    NonImpostato
    EvenienzaInattesa
    StatoErrore
    GenericCloseFolder
    GenericOpenFolder
    InformationAboutFileNotExists
    InformationAboutFileGeneric
    InformationAboutFileProject
    InformationAboutFileDBConnection
    InformationAboutFileDBDataSource
    InformationAboutFileDBLoadTask
    InformationAboutFileReportDocument
    PrimaryKey
    ForeignKey
    KeyConflict
    Category_DrawStyles
    DrawStyle
    DrawStyleWithAlternate
    ImageProperties
    FunctionForGrid
    FunctionForAggregation
    AlarmEffectTesto
    AlarmEffectImmagine
    AlarmInReportGrid
    TotalForMeasure
    TotalForGridFunction
    ReportFieldDimension
    ReportFieldMeasure
    ReportFieldValueStack
    ReportFieldGridFunction
    ReportFieldSpacer
    BloccoCombinazione
    InfoOleDbSchemaGuid
    DBSchema
    ''' <summary>
    ''' The DBField icons run 34 to 40 with the number icon first. TipoSintetico puts
    ''' TrattabileComeStringa at 1 and TrattabileComeNumero at 2, so the two enums do not convert by
    ''' a fixed offset.
    ''' </summary>
    DBFieldTrattabileComeNumero
    DBFieldTrattabileComeStringa
    DBFieldDateTime
    DBFieldBoolean
    DBFieldDatoBinario
    DBFieldTipoDatoUnknown
    DBFieldGeneric
    ''' <summary>
    ''' The DBObject icons run 41 to 55: the table and view kinds are 41 to 48, the user query icons
    ''' 49 and 50, and the function and procedure icons 51 to 53.
    ''' </summary>
    DBObjectTABLE
    DBObjectVIEW
    DBObjectLINK
    DBObjectPASSTHROUGH
    DBObjectSYNONYM
    DBObjectACCESSTABLE
    DBObjectSYSTEMTABLE
    DBObjectSYSTEMVIEW
    DBObjectVirtualeUserQuery
    DBObjectVirtualeUserQuery_AndETL
    DBObject_TableFunction
    DBObject_OtherFunction
    DBObject_StoredProcedure
    DBObjectGeneric
    DBObjectType
    QueryFieldDBField
    QueryFieldSQLFunction
    DBRelationship
    JoinPath
    JoinPathCluster
    Partition
    Gemmazione
    Query
    Subquery
    RootAlarms
    RootPartitions
    RootSubqueries
    RootDBObjects
    RootTotals
    Properties
    Printer
    PrinterDefault
    PrinterNetwork
    PrinterNetworkDefault
    DailyEvent
    TriggeredEvent
    Time
    ReportDocument
    LoadTask
    ''' <summary>
    ''' Quadrant is 80, ScalaGraduata 81, SphericGlaze 82 and TextLayer 83. GaugeLayerType puts
    ''' ScalaGraduata first, at 1, and Quadrant at 2.
    ''' </summary>
    Quadrant
    ScalaGraduata
    SphericGlaze
    TextLayer
    ObjectInReportDocument
    Chart
    AlarmEffect
    AllarmeDelTOTALE
    Column_Header_16X16
    Custom21_19_Grid_CellBlock_Settings
    DailyTask
    Doubt
    EditPaste_Custom
    Formula2
    GeoLatLong
    Help
    LongoObject
    RADAR
    ReportOpened
    RowHeader_16X16
    Segnalatore
    SetVariable
    TXT
    ''' <summary>
    ''' Second names begin here, each equal to an earlier icon: GeneralNumber is 34, GeneralText 35
    ''' and GeneralCalendar 36.
    ''' </summary>
    GemmazioneDaDBObjectForbidDuplication = Gemmazione
    ReportDocuments = ReportDocument
    ReportField_Dimension = ReportFieldDimension
    ReportField_Measure = ReportFieldMeasure
    ReportField_Spacing = ReportFieldSpacer
    ReportField_StackField = ReportFieldValueStack
    ReportField_GridProperty = ReportFieldGridFunction
    TotalMeasure = TotalForMeasure
    TotaleComeFunctionForGrid = TotalForGridFunction
    gSpherical = SphericGlaze
    gText = TextLayer
    GaugeSemiCircularo = ScalaGraduata
    Database_Schema = DBSchema
    ReportVisual = ObjectInReportDocument
    Formula4 = FunctionForGrid
    GeneralCalendar = DBFieldDateTime
    GeneralText = DBFieldTrattabileComeStringa
    GeneralNumber = DBFieldTrattabileComeNumero
    NonInterpretato = DBFieldTipoDatoUnknown
    GeneriObjects = DBFieldGeneric
  End Enum

  ''' <summary>
  ''' Image indexes for tree nodes set through ImpostaIconaNodo, each the Icone image of the same
  ''' meaning in the shared tree image list.
  ''' </summary>
  Public Enum IconID
    ''' <summary>
    ''' ConditionalFormatOrange is 65, NewFunctionTriangle 19 and Totals 69. IconID has no zero
    ''' member, so a field never assigned holds 0, which is none of these three.
    ''' </summary>
    ConditionalFormatOrange = Icone.RootAlarms
    NewFunctionTriangle = Icone.FunctionForGrid
    Totals = Icone.RootTotals
  End Enum

  ''' <summary>
  ''' The categories do not follow the DBObject order in Icone. UserQuery is 1 here but its icon
  ''' DBObjectVirtualeUserQuery is 49, Table is 3 against DBObjectTABLE 41, and TableFunction is 11
  ''' against DBObject_TableFunction 51. Each category therefore needs its own mapping to an icon.
  ''' </summary>
  Public Enum DBObjectTypeCategory
    NonImpostato
    UserQuery
    UserQueryAndETL
    Table
    View
    Link
    PassThrough
    Synonym
    AccessTable
    SystemTable
    SystemView
    TableFunction
    OtherFunction
    StoredProcedure
    ''' <summary>
    ''' DBTableAbsentInGuid is 14, DBViewAbsentInGuid 15 and NewFoundType 16.
    ''' </summary>
    DBTableAbsentInGuid
    DBViewAbsentInGuid
    NewFoundType
  End Enum

  ''' <summary>
  ''' TrattabileComeStringa is 1 and OLE 12. Every second name below falls on 1 to 5, so Unknown
  ''' (6), Altro (7) and Generico (9) are never reached through a second name.
  ''' </summary>
  Public Enum TipoSintetico
    NonImpostato
    TrattabileComeStringa
    TrattabileComeNumero
    Booleano
    DateTime
    DatoBinario
    Unknown
    Altro
    Enumerativo
    Generico
    GeoLatLong
    LongObject
    OLE
    Numero = TrattabileComeNumero
    Numerico = TrattabileComeNumero
    Number = TrattabileComeNumero
    Numeric = TrattabileComeNumero
    Stringa = TrattabileComeStringa
    Testuale = TrattabileComeStringa
    ''' <summary>
    ''' Visual Basic names are not case-sensitive, so the lower-case text, flag and binary could not
    ''' coexist with members spelled Text, Flag or Binary in this enum.
    ''' </summary>
    text = TrattabileComeStringa
    Character = TrattabileComeStringa
    TestoBreve = TrattabileComeStringa
    TestoMemo = TrattabileComeStringa
    Data = DateTime
    Bool = Booleano
    flag = Booleano
    Binario = DatoBinario
    binary = DatoBinario
  End Enum

  Public Enum TipoKeyTable
    NonImpostato
    Nome
    SchemaNome
    ConnectionSchemaNome
  End Enum

  Public Enum TipoQueryField
    NonImpostato
    DBField
    SQLFunction
  End Enum

  ''' <summary>
  ''' The two RequireGroupBy kinds are 1 and 2, and NotAggregataNotDuplicationSensitive is 3.
  ''' </summary>
  Public Enum TipoSQLFunction
    NonImpostato
    AggregataDuplicationSensitiveRequireGroupBy
    AggregataNotDuplicationSensitiveRequireGroupBy
    NotAggregataNotDuplicationSensitive
  End Enum

  ''' <summary>
  ''' NonDefinito is a second name for 0, so it equals an operator never set. AND_Sql is 1 and
  ''' OR_Sql 2.
  ''' </summary>
  Public Enum ListaOperatori
    NonImpostato
    OperatoreAND
    OperatoreOR
    NonDefinito = NonImpostato
    AND_Sql = OperatoreAND
    OR_Sql = OperatoreOR
  End Enum

  ''' <summary>
  ''' DoNotUse_UseAutomatic is 1, with the second name UseStandardQuery. The three Use_For members
  ''' are 2 to 4.
  ''' </summary>
  Public Enum UseOfCustomQuery
    NonImpostato
    DoNotUse_UseAutomatic
    Use_ForOrdering
    Use_ForFiltering
    Use_ForGrouping
    ExtractValuesForOrdering = Use_ForOrdering
    ExtractValuesForFiltering = Use_ForFiltering
    ExtractValuesForGrouping = Use_ForGrouping
    UseStandardQuery = DoNotUse_UseAutomatic
  End Enum

  ''' <summary>
  ''' OrdineAZ is 1, OrdineZA 2 and OnoraListaOrdinatrice 3. Ascending and Crescente are 1 and
  ''' Descending is 2; no second name points at 3.
  ''' </summary>
  Public Enum TipoDiOrdinamento
    NonImpostato
    OrdineAZ
    OrdineZA
    OnoraListaOrdinatrice
    Ascending = OrdineAZ
    Crescente = OrdineAZ
    Descending = OrdineZA
  End Enum

  Public Enum TipoDiDatoContinuo
    NonImpostato
    Numerico
    Data
  End Enum

  Public Enum ModalitaStampa
    NonImpostato
    LastClickedPage
    AllPages
    PagesInRange
  End Enum

  Public Enum FieldTreatAs
    NonImpostato
    Dimension
    Measure
    Datetime
  End Enum

  ''' <summary>
  ''' ReportGridVisual (1) and ReportImageBox (2) match TypeOfReportDocumentObject, but 3 here is
  ''' MultichartLinkedToGrid, while 3 there is ReportTextBox. The text box choices here are 5 and 6.
  ''' </summary>
  Public Enum NuovoOggettoDaInserireSuPagina
    NonImpostato
    ReportGridVisual
    ReportImageBox
    MultichartLinkedToGrid
    Gauge
    ReportTextBox_SmallText
    ReportTextBox_BigText
    NewDataTable
    NewTitrolo
    NuovoBoxGrafico
    NuovoTesto
    ReportGrid = ReportGridVisual
    NuovoGrid = ReportGridVisual
    Immagine = ReportImageBox
    NuovoPic = ReportImageBox
    GridMultichart = MultichartLinkedToGrid
    NuovoMultiChart = MultichartLinkedToGrid
    NuovoMultiGauge = Gauge
    ''' <summary>
    ''' TextBox is NuovoTesto (10), not ReportTextBox_SmallText (5) or ReportTextBox_BigText (6).
    ''' ScritteGraphic is NuovoBoxGrafico (9).
    ''' </summary>
    TextBox = NuovoTesto
    ScritteGraphic = NuovoBoxGrafico
  End Enum

  ''' <summary>
  ''' ScalaGraduata, Quadrant, SphericGlaze and TextLayer also exist in Icone, but with different
  ''' values. Casting a layer type to Icone yields an unrelated icon.
  ''' </summary>
  Public Enum GaugeLayerType
    ''' <summary>
    ''' ScalaGraduata, NumeratedScaleGauge and Gauge are all 1. Text and FreeTextGauge are
    ''' TextLayer, 4.
    ''' </summary>
    NonImpostato
    ScalaGraduata
    Quadrant
    SphericGlaze
    TextLayer
    NumeratedScaleGauge = ScalaGraduata
    Gauge = ScalaGraduata
    QuadrantGauge = Quadrant
    SphericGlazeGauge = SphericGlaze
    Spherical = SphericGlaze
    FreeTextGauge = TextLayer
    Text = TextLayer
  End Enum

  ''' <summary>
  ''' Pie and Arc have the same values here as in SphericGlazeType (1 and 2). They stay
  ''' interchangeable by number only while both enums keep this order.
  ''' </summary>
  Public Enum QuadrantType
    NonImpostato
    Pie
    Arc
    ArcFill = Pie
    ArcLine = Arc
  End Enum

  ''' <summary>
  ''' Centrale (3) has no counterpart in QuadrantType, whose highest value is Arc, 2.
  ''' </summary>
  Public Enum SphericGlazeType
    NonImpostato
    Pie
    Arc
    Centrale
  End Enum

  Public Enum TipoMultiGauge
    NonImpostato
    NeedleGauge2D
    LinearGauge2D
  End Enum

  Public Enum JoinStyleSQL
    NonImpostato
    Where
    ''' <summary>
    ''' NonImpostato is the default here too. Neither join style applies until Where or
    ''' NestedSQLServer is assigned.
    ''' </summary>
    NestedSQLServer
  End Enum

  Public Enum TypeOfHashcase

    NonImpostato

    CaseCustomComparer

    CaseDefaultInSensitive

    CaseDefaultSensitive

  End Enum

  Public Enum ModalitaAssegnazioneDataType
    NonImpostato
    UsaTipoSQLAutomatico
    UsaTipoSQLUtente
    UsaSempreString
  End Enum

  ''' <summary>
  ''' The modes are plain values, not bit flags: UsaColoriRiga 1 Or UsaColoriColonna 2 gives 3,
  ''' which is UsaColoriMisura, not MixRigaColonna (4). The four Mix members are 4 to 7.
  ''' </summary>
  Public Enum TipoColorazioneMultichartLinkedToGrid
    NonImpostato
    UsaColoriRiga
    UsaColoriColonna
    UsaColoriMisura
    MixRigaColonna
    MixMisuraRiga
    MixMisuraColonna
    MixMisuraRigaColonna
    ''' <summary>
    ''' Each of the seven modes has one Per second name; PerBlocco is 1 and
    ''' PerMisuraOFunzioneXBlocchi_RigaColonna is 7.
    ''' </summary>
    PerBlocco = UsaColoriRiga
    PerSerie = UsaColoriColonna
    PerMisura_o_Funzione = UsaColoriMisura
    PerBloccoRigaColonna = MixRigaColonna
    PerMisuraOFunzionePerBloccoRiga = MixMisuraRiga
    PerMisuraOFunzionePerBloccoColonna = MixMisuraColonna
    PerMisuraOFunzioneXBlocchi_RigaColonna = MixMisuraRigaColonna
  End Enum

  ''' <summary>
  ''' BloccoCombinazioneRiga is 1 and BloccoCombinazioneColonna 2, the same numbers as ChildRiga and
  ''' BloccoChildColonna in TipoBloccoReport.
  ''' </summary>
  Public Enum TipoBlockIdentifier
    NonImpostato
    BloccoCombinazioneRiga
    BloccoCombinazioneColonna
  End Enum

  ''' <summary>
  ''' ChildRiga (1) and BloccoChildColonna (2) have two second names each, and Cross (3) has only
  ''' OGGETTOPIVOT_CELL.
  ''' </summary>
  Public Enum TipoBloccoReport
    NonImpostato
    ChildRiga
    BloccoChildColonna
    Cross
    BlocRiga = ChildRiga
    OGGETTOREPORT_RIGA = ChildRiga
    BlocColonna = BloccoChildColonna
    OGGETTOREPORT_COLONNA = BloccoChildColonna
    OGGETTOPIVOT_CELL = Cross
  End Enum

  Public Enum TipoMultichartLinkedToGrid
    NonImpostato
    Histogram3D
    Strips3D
    Pie3D
    Doughnut3D
    Histogram2D
    Lines2D
    Pie2D
    Legenda
    Legend = Legenda
  End Enum

  Public Enum PosizioneValoreSuIstogramma
    NonImpostato
    TopLine
    TopOuter
    TopInner
    Middle
    Bottom
    SuSferaSotto = TopLine
    SuCilindroSotto = TopOuter
    SuBarraLabel_InterniAdAssenonAllineati = TopInner
    SuOttimoPercoloSuNode = Middle
    SuSferaInterno_CilindroInterno_AssenonAllineati = Bottom
    ''' <summary>
    ''' INSIDE_TOP is TopOuter (2) and INSIDE_BOTTOM is TopInner (3), not Bottom (5). Bottom has
    ''' only the second name SuSferaInterno_CilindroInterno_AssenonAllineati.
    ''' </summary>
    TOP = TopLine
    INSIDE_TOP = TopOuter
    INSIDE_BOTTOM = TopInner
    INSIDE_CENTERED = Middle
  End Enum

  Public Enum TipoDiRappresentazioneGrafica
    NonImpostato
    IstogrammaRettilineo
    IstogrammaCircolare
    ColonneConBasiUgualiEAreeProporzionali
    BandeConAltezzeUgualiEAreeProporzionali
    SettoriCircolariConRaggiUgualiEAreeProporzionali
    SettoriCircolariConArchiUgualiERaggiProporzionali
    Scoregram
    EllisseGrafica
    TestoGrafico
    Tabella
    CentroidTrajectoriesGraph
  End Enum

  Public Enum ModalitaDiDisplay
    NonImpostato
    UnivariatoSoloGrafico
    UnivariatoSoloTabella
    UnivariatoTabellaEtGrafico
    BivariatoTabella
  End Enum

  ''' <summary>
  ''' NessunaDBField is 1, the four Univariata kinds are 2 to 5, the three BivariataConZero kinds
  ''' are 6 to 8 and BivariataNonDegenere is 9.
  ''' </summary>
  Public Enum TipoDiTabellaLabelValori
    NonImpostato
    NessunaDBField
    UnivariataSoloDBFieldRiga
    UnivariataSoloDBFieldRigaMaNessunaModalita
    UnivariataSoloDBFieldColonna
    UnivariataSoloDBFieldColonnaMaNessunaModalita
    BivariataConZeroModalitaSuDBFieldRiga
    BivariataConZeroModalitaSuDBFieldColonna
    BivariataConZeroCelle
    BivariataNonDegenere
  End Enum

  Public Enum TipoPercentuale
    ''' <summary>
    ''' Relativa, PerCento and PerMille are 1, 2 and 3. A percentage type never assigned is
    ''' NonImpostato, not Relativa.
    ''' </summary>
    NonImpostato
    Relativa
    PerCento
    PerMille
    ''' <summary>
    ''' ColumnPercentage is 4, ColumnPercentage_Decimal 5 and RowPercentage 6.
    ''' </summary>
    ColumnPercentage
    ColumnPercentage_Decimal
    RowPercentage
  End Enum

  Public Enum TipoDiDisplayRelazioni
    NonImpostato
    EvidenziatoNonEvidenziato
    Multicolore
    CollegamentiTra_Tabella
    ColoreGrassettoDistinto
    LinesOfSelectedType
    UnoSpessorePerTutti
  End Enum

  Public Enum TipoProiezione3D
    NonImpostato
    ProiezioneOrtogonale
    ProiezioneProspettica1PuntoFuga
  End Enum

  ''' <summary>
  ''' Nessuno (1) is a real setting meaning no drag action. NonImpostato (0) only means no value was
  ''' assigned.
  ''' </summary>
  Public Enum TipoDragChart3D
    NonImpostato
    Nessuno
    Rotazione
    Traslazione
  End Enum

  ''' <summary>
  ''' The rotations and shearings keep the axis order X, Y, Z, so each shearing is its rotation plus
  ''' 3: RotazioneY is 2 and ShearingY 5. TraslazioneXYZ is 7 and ScalingXYZ 8.
  ''' </summary>
  Public Enum TipoTrasformazione3D
    NonImpostato
    RotazioneX
    RotazioneY
    RotazioneZ
    ShearingX
    ShearingY
    ShearingZ
    TraslazioneXYZ
    ScalingXYZ
    RotazioneIntornoAssex = RotazioneX
    RotazioneIntornoAssey = RotazioneY
    RotazioneIntornoAssez = RotazioneZ
    TaglioX3D = ShearingX
    TaglioY3D = ShearingY
    TaglioZ3D = ShearingZ
    ''' <summary>
    ''' Traslazione3D, TrasformazioneTraslazione and TRASLAZIONESolido3DTraslaOrigineInBasso all
    ''' equal TraslazioneXYZ, 7.
    ''' </summary>
    Traslazione3D = TraslazioneXYZ
    TrasformazioneTraslazione = TraslazioneXYZ
    TRASLAZIONESolido3DTraslaOrigineInBasso = TraslazioneXYZ
    Scalamento3D = ScalingXYZ
  End Enum

  ''' <summary>
  ''' Laterale is 1, Superiore 2 and Inferiore 3, each with one Faccia second name.
  ''' </summary>
  Public Enum TipoFaccia
    NonImpostato
    Laterale
    Superiore
    Inferiore
    FacciaLaterale = Laterale
    FacciaSuperiore = Superiore
    FacciaInferiore = Inferiore
  End Enum

  ''' <summary>
  ''' Iniziale (6) is a member of its own, different from EstremoIniziale (1) and InternoIniziale
  ''' (3).
  ''' </summary>
  Public Enum TipoPosizioneAppiglio
    NonImpostato
    PrimoDiReportGrid
    UltimoDiReportGrid
    PrimoDiPortionOfReportGridVisual
    UltimoDiPortionOfReportGridVisual
    InternoAPortionOfReportGridVisual
    Iniziale
    EstremoIniziale = PrimoDiReportGrid
    EstremoFinale = UltimoDiReportGrid
    InternoIniziale = PrimoDiPortionOfReportGridVisual
    InternoFinale = UltimoDiPortionOfReportGridVisual
    Intermedio = InternoAPortionOfReportGridVisual
  End Enum

  ''' <summary>
  ''' Headers is 1 and Sections 7. NoRole is 13, not 0, unlike CellRole.NoRoleForError.
  ''' </summary>
  Public Enum StyleCategory
    NonImpostato
    Headers
    ValuesDimensions
    ValuesMeasures
    ValuesFunctionForGrids
    Totals
    TotalLabels
    Sections
    RowSpacing
    ColSpacing
    UserDefined
    DimensionSpacing
    ECISpacer
    NoRole
    StratificatoreGrid
    ''' <summary>
    ''' Dimension and ValueColumnGroup are ValuesDimensions (2), and Measure and ValueColumnFact are
    ''' ValuesMeasures (3). Section and SectionHeaders are both 7.
    ''' </summary>
    HeaderColumnGroup = Headers
    ValueColumnGroup = ValuesDimensions
    ValueColumnFact = ValuesMeasures
    ValueColumnFunction = ValuesFunctionForGrids
    TotalColumnGroup = Totals
    HeaderTotal = TotalLabels
    Section = Sections
    SectionHeaders = Sections
    User = UserDefined
    Dimension = ValuesDimensions
    Measure = ValuesMeasures
  End Enum

  ''' <summary>
  ''' Solido is 1, TreDUp 2, TreDDown 3 and Full 4. Full has no second name.
  ''' </summary>
  Public Enum TypeOfCellBorder
    NonImpostato
    Solido
    TreDUp
    TreDDown
    Full
    Rectangular = Solido
    Box_Flat = Solido
    Ridge = TreDUp
    Box_3D_Raise = TreDUp
    Groove = TreDDown
    Box_3D_Lower = TreDDown
  End Enum

  ''' <summary>
  ''' Assente (1) is an explicit choice, separate from the unset 0. OrdinamentoFacce is 2 and
  ''' OrdinamentoSolidi 3.
  ''' </summary>
  Public Enum TipoOrdinamentoSolidi
    NonImpostato
    Assente
    OrdinamentoFacce
    OrdinamentoSolidi
    Altezza
    Area
    OrdinamentoFacceSecondoDistanzaDelCentroDallaVisuale = OrdinamentoFacce
    OrdinamentoSolidiSecondoDistanzaDelCentroDallaVisuale = OrdinamentoSolidi
  End Enum

  ''' <summary>
  ''' NessunDragging and its second name No are both 1, apart from the unset 0. The appiglio drags
  ''' come as _ToStart then _Started pairs: DraggingAppiglioVerticale takes 3 and 4, and
  ''' DraggingAppiglioOrizzontale takes 5 and 6.
  ''' </summary>
  Public Enum TipoDragging
    NonImpostato
    NessunDragging
    DraggingMovePorzioneGriglia
    DraggingAppiglioVerticale_ToStart
    DraggingAppiglioVerticale_Started
    DraggingAppiglioOrizzontale_ToStart
    DraggingAppiglioOrizzontale_Started
    DraggingMovePortionReportImageBox
    DraggingResizePortionReportImageBox
    DraggingMoveReportTextBox
    DraggingResizeReportTextBox
    DraggingMoveGrafico2D
    DraggingResizeGrafico2D
    DragLinkGauge
    AppiglioOrizzontaleInEditing
    AppiglioVerticaleInEditing
    MoveLTInEditing
    PaddingOrizzontaleInEditing
    PaddingVerticaleInEditing
    ''' <summary>
    ''' pLinkDrawing_in_corso is 19 and pLinkEnded 20, while the resize pair puts
    ''' ResizeInEditing_ended at 21, before ResizeInEditing_in_corso at 22.
    ''' </summary>
    pLinkDrawing_in_corso
    pLinkEnded
    ResizeInEditing_ended
    ResizeInEditing_in_corso
    SelectionOnMouseDown
    SelectionRectangle_in_corso
    No = NessunDragging
  End Enum

  Public Enum TipoOggettoSelezionatoSuPorzioneReportGrid
    NonImpostato
    InternoCella
    AppiglioVerticaleReportGridVisual
    AppiglioOrizzontaleReportGridVisual
  End Enum

#End Region

#Region " StyleImported "

  Public Enum AzioneSuResizeColonne

    NonImpostato

    LeaveUnchanged

    EnlargeIfNecessary

    AutomaticRowRefit

    ''' <summary>
    ''' The digit in each second name equals its value: _2_Word_Wrap is 2 and _3_Auto is 3. A Visual
    ''' Basic name cannot start with a digit, hence the leading underscore.
    ''' </summary>
    _2_Word_Wrap = EnlargeIfNecessary
    _3_Auto = AutomaticRowRefit
  End Enum

#End Region

#Region " SoftwareSettings "

  Public Enum TipoIO
    NonImpostato
    Binary
    Text
  End Enum

  ''' <summary>
  ''' Any is 1 and XMLTextFile, the last member, is 31. Text is 21 here, 2 in TipoIO and 10 in
  ''' TypeOfConnection, so equal names do not mean equal numbers.
  ''' </summary>
  Public Enum TypeOfFile
    NonImpostato
    Any
    TorviRelProjects
    FileDatabase
    DBConnection
    Datasource
    LoadTask
    ReportDocument
    BackgroundDocument
    GridStyles
    ConnectionString
    UserSQLQueries
    UserSQLFunctions
    CustomOrderList
    UserETLFunctions
    UserFunctionForAggregations
    XML
    Html
    Excel
    Access
    VisualFoxPro
    Text
    Immagine
    TorvirelCfgFile
    ''' <summary>
    ''' Reserved sits between other file types. Removing it would renumber Multigauge, MDFSqlServer
    ''' and EventSettings.
    ''' </summary>
    Reserved
    Multigauge
    MDFSqlServer
    EventSettings
    ReportingDumpFile
    services
    UnspecifiedDocument
    XMLTextFile
    ''' <summary>
    ''' ReportDocument (7) has the most second names here, with ProjectReportDefinition, DTM and
    ''' BinaryReport. Html (17) has HTM and HTML_FILE_ReportDocumentation.
    ''' </summary>
    All = Any
    HTM = Html
    HTML_FILE_ReportDocumentation = Html
    DBDataSource = Datasource
    ImageFile = Immagine
    Cfg = TorvirelCfgFile
    ProjectDefinition = TorviRelProjects
    ProjectSettings = TorviRelProjects
    ProjectReportDefinition = ReportDocument
    DTM = ReportDocument
    BinaryReport = ReportDocument
  End Enum

  Public Enum TipoDiPeriodo
    NonImpostato
    Secondo
    Minuto
    Ora
    Giorno
    Settimana
    Mese
    Anno
  End Enum

  Public Enum ModalitaEsecuzioneSchedulata
    NonImpostato
    OgniGiorno
    OgniSpecificoWeekday
    UnGiornoPrefissato
  End Enum

  Public Enum ModalitaDiCollocazioneTemporale
    NonImpostato
    Equispaziate
    DateSpecifiche
  End Enum

  Public Enum TipoInterazione
    NonImpostato
    RealTime
    Scheduled
    Suspended
  End Enum

  ''' <summary>
  ''' UpdateReport is 1, with the second name Report, and UpdateLoadTask is 2, with the second name
  ''' LoadTask. TypeOfFile.LoadTask is 6, so the two LoadTask names differ in value.
  ''' </summary>
  Public Enum TypeOfScheduledEvent
    NonImpostato
    UpdateReport
    UpdateLoadTask
    Report = UpdateReport
    LoadTask = UpdateLoadTask
  End Enum

  Public Enum CategoriaKPI
    ''' <summary>
    ''' NonImpostata is the zero and default member of this enum.
    ''' </summary>
    NonImpostata
    ActivityAndTrendIndicators
    ForecastAndPlanningIndicators
    PerformanceIndicators
    ProjectManagerFormActivityIndicators
  End Enum

#Region " enum funzioni for grid "

  Public Enum ModalitaFunctionForAggregation
    NonImpostato
    Merge
    Total
  End Enum

#End Region

#End Region

#Region " enum gerarchiaReportGrid "

  ''' <summary>
  ''' There is no unset member here. Value 0 is AddConditions_htm, so a variable never assigned
  ''' cannot be told apart from a deliberate choice of that topic.
  ''' </summary>
  Public Enum I_HelpFiles
    ''' <summary>
    ''' The topics take 0 to 51 in the order written, which is not alphabetical: WorkWithAReport_htm
    ''' is 31 and prerequisites_htm follows at 32. Sorting the list would renumber them.
    ''' </summary>
    AddConditions_htm
    AddGaugesToReport_htm
    AddImagesToReport_htm
    AddingRemoteDataSources_htm
    AddLinkedChart_htm
    AddText_htm
    AnalyzeTheQuery_htm
    ArchitecturesForWebReportingWithTorviRel_htm
    BasicConceptsAndTerminology_htm
    BulkStyleChanges_htm
    ChangeAutomaticStyles_htm
    Contacts_htm
    CreateAConnection_htm
    CreateAGridFieldMeter_htm
    TorvirelInCurrentScenario_htm
    ''' <summary>
    ''' The brackets only escape the identifier; the member is default_htm, value 15.
    ''' </summary>
    [default_htm]
    DefineAlerts_htm
    DefineGridFunctionFields_htm
    DefineOrChangeADimension_htm
    DefineOrChangeAMeasure_htm
    DefineSQLFunctions_htm
    DesignAReportGrid_htm
    DrillDownRollUp_htm
    EditALinkedChart_htm
    EnterpriseEditionLicense_htm
    FieldPropertiesAndStyles_htm
    JoinPathSelection_htm
    LoadDataIntoADBMS_htm
    MainApplicationInstallation_htm
    ManageReportObjects_htm
    MigrateWorkFolder_htm
    WorkWithAReport_htm
    prerequisites_htm
    PrintReportMakePDF_htm
    ProgrammaticTransform_htm
    PublishReportToWeb_htm
    QueryManualRefinement_htm
    QuickDataExport_htm
    RawReportGridExportToExcel_htm
    SchedulingALoadTask_htm
    SchedulingReportUpdates_htm
    SelectObjectsAndFields_htm
    SetupTables_htm
    SoftwareEditionsAndLegalStuff_htm
    SolutionArchitecture_htm
    StartANewReport_htm
    StartAQuickReport_htm
    StartDesigningADataSource_htm
    StartDesigningALoadTask_htm
    StartUpAndCreateNewProject_htm
    UniversalEditionLicense_htm
    WhatIsTorviRel_htm
    ''' <summary>
    ''' programmatic_transformation is a second name for ProgrammaticTransform_htm, 34.
    ''' </summary>
    programmatic_transformation = ProgrammaticTransform_htm
  End Enum

#End Region

End Module
