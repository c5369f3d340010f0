' Holds one report grid cell: its value, role and content type, and links to the field, totals and
' block identifiers it belongs to. From these it builds the displayed text, picks its style, sizes
' its grid row and column, paints with GDI+ or writes an HTML td, and runs roll-up and drill-down
' on dimension cells. The links are not serialized, so Backup stores them as keys and positions in
' Cell_RestoreInfo and Restore resolves them once RuntimeLinks_Cell supplies the grid.
' ImpostaStile must run before measuring, drawing or publishing, which read DrawStyleUsato and
' first recompute the shared MeterLayout and AlertImageLayout fields.
Imports AppBasics
Imports GDIRoutines

<System.Serializable()> _
Partial Public Class Cell
    Implements AppBasics.IoggettoWithBackupRestore


    ''' <summary>
    ''' The grid that owns this cell. RigaGrid, ColonnaGrid, the block identifier lists, the field
    ''' engine and the page settings are all reached through it, so Restore assigns it before
    ''' resolving anything else.
    ''' </summary>
    <NonSerialized()> _
    Public ReportGridVisual As ReportGridVisual
    ''' <summary>
    ''' Field whose value, header or symbol the cell shows. Most formatting, editing and roll-up
    ''' paths read its properties, and Backup saves only its KeyName so that Restore can look it up
    ''' again in OggettiFieldReport.
    ''' </summary>
    <NonSerialized()> _
    Public ReportField As ReportField

    ''' <summary>
    ''' Kept across Backup and Restore by its KeyName, like ReportField.
    ''' </summary>
    <NonSerialized()> _
    Public ReportFieldStack As ReportField

    ''' <summary>
    ''' Field that a total is computed against. CreaCellInformation lists its UserName as Total with
    ''' respect to, and it is kept across Backup and Restore by key.
    ''' </summary>
    <NonSerialized()> _
    Public ReportFieldStratificanteTotale As ReportField

    ''' <summary>
    ''' Row and column block identifiers of data cells. The RowCell, ColumnCell and MeasureOnTwoAxes
    ''' position roles use them to store sizes, match linked cells and read parent dimension values,
    ''' and Backup keeps them as positions in BlockIdentifiersRiga and BlockIdentifiersColonna.
    ''' </summary>
    <NonSerialized()> _
    Public BlockIdentifierRiga As BlockIdentifier
    <NonSerialized()> _
    Public BlockIdentifierColonna As BlockIdentifier

    ''' <summary>
    ''' Identifiers of spacing rows and columns, stored as positions in the same
    ''' BlockIdentifiersRiga and BlockIdentifiersColonna lists as the data identifiers.
    ''' StoreRowAndColumnSizesInBlockIdentifiers writes the spacing size into them.
    ''' </summary>
    <NonSerialized()> _
    Public BlockIdentifierRiga_Spacing As BlockIdentifier
    <NonSerialized()> _
    Public BlockIdentifierColonna_Spacing As BlockIdentifier

    ''' <summary>
    ''' Identifiers of total rows and columns, kept in the separate BlockIdentifiersPerTotaliRiga
    ''' and BlockIdentifiersPerTotaliColonna lists and used by the TotalLabelOn position roles.
    ''' </summary>
    <NonSerialized()> _
    Public BlockIdentifierPerTotaleRiga As BlockIdentifier
    <NonSerialized()> _
    Public BlockIdentifierPerTotaleColonna As BlockIdentifier

    ''' <summary>
    ''' Identifiers of header cells. The TitleHorizontalColumnCell role uses
    ''' BlockIdentifierRigaHeader and TitleVerticalRowCell uses BlockIdentifierColonnaHeader, and
    ''' merged header cells read these from their fusion template instead.
    ''' </summary>
    <NonSerialized()> _
    Public BlockIdentifierRigaHeader As BlockIdentifier
    <NonSerialized()> _
    Public BlockIdentifierColonnaHeader As BlockIdentifier

    ''' <summary>
    ''' Identifiers of section header cells, used by the TitleSectionVert and TitleSectionHoriz
    ''' roles. Merged section headers take them from the fusion template.
    ''' </summary>
    <NonSerialized()> _
    Public BlockIdentifierRigaHeaderSectionVert As BlockIdentifier
    <NonSerialized()> _
    Public BlockIdentifierColonnaHeaderSectionHoriz As BlockIdentifier

    ''' <summary>
    ''' Total this cell belongs to when it shows a measure total or its label. Restore finds it
    ''' through ReportField's TotalForMeasures, so ReportField must be restored first.
    ''' </summary>
    <NonSerialized()> _
    Public TotalForMeasure As TotalForMeasure

    ''' <summary>
    ''' Grid function counterpart of TotalForMeasure, restored through ReportField's
    ''' TotalForGridFunctions.
    ''' </summary>
    <NonSerialized()> _
    Public TotalForGridFunction As TotalForGridFunction


    ''' <summary>
    ''' Serialized position in the grid, and the key into RigheGrid, ColonneGrid, CelleReportGrid
    ''' and the fields' CelleValue and CelleTotali dictionaries.
    ''' </summary>
    Public RowColCoordinate As RowColCoordinate

    ''' <summary>
    ''' Serialized role. It selects the automatic style in ImpostaStile, the position role in
    ''' PositionRoleDaCellRole_Compute, and which dictionary Field searches.
    ''' </summary>
    Public CellRole As PublicEnumerations.CellRole
    ''' <summary>
    ''' Raw value. Its runtime type picks the formatting in ComputeValueString, and edits of measure
    ''' values are converted to this same type.
    ''' </summary>
    Public Value As Object
    ''' <summary>
    ''' Alternation flags that ImpostaStile combines to decide between the main and alternate style.
    ''' </summary>
    Public AlternatingVertical As Boolean
    Public AlternatingHorizontal As Boolean
    ''' <summary>
    ''' Kind of content shown. It decides which text TextualValueDisplayedInCell_Create returns and
    ''' what VisualContent_Imposta changes, and Field also sets it to NotSet or NoMatchingField when
    ''' a lookup fails.
    ''' </summary>
    Public CellValueType As PublicEnumerations.CellValueType

    <NonSerialized()> _
    Public LabelChartDistintaRiga As LabelChart
    <NonSerialized()> _
    Public LabelChartDistintaColonna As LabelChart

    ''' <summary>
    ''' Content size without borders or padding, filled by ContributoCellaAlRefit. The width is
    ''' settled before the height because NecessaryHeight wraps text at this width, and the
    ''' Restrictive modes reuse the value left by an earlier pass.
    ''' </summary>
    <NonSerialized()> _
    Public SizeEditabileUser As Size
    ''' <summary>
    ''' Meter image for the current value. ContributoCellaAlRefit clears and rebuilds it on each
    ''' pass, and whether it is Nothing decides whether any meter layout applies.
    ''' </summary>
    <NonSerialized()> _
    Public MeterImg As Bitmap
    ''' <summary>
    ''' Merge this cell takes part in. Its CellTemplate supplies text and block identifiers for
    ''' merged header and section cells, and editing a merged dimension value writes to every cell
    ''' listed in RowColCoordinatesInFusione.
    ''' </summary>
    <NonSerialized()> _
    Public FusionOfCells As FusionOfCells

    ''' <summary>
    ''' Style pair chosen by ImpostaStile. DrawStyleUsato is its main or alternate member, or a copy
    ''' of the alarm style when an alarm replaces it.
    ''' </summary>
    <NonSerialized()> _
    Public DrawStyleWithAlternate As DrawStyleWithAlternate

    <NonSerialized()> _
    Public DrawStyleUsato As DrawStyle

    <NonSerialized()> _
    Public ColoreRisultanteComposizioneColoriLabels As Color

    ''' <summary>
    ''' Alarm currently applied to the cell. When set it can replace the text and the style and add
    ''' an image, and every method here checks it for Nothing before reading AlarmEffect.
    ''' </summary>
    <NonSerialized()> _
    Public AlarmInReportGridAttivo As AlarmInReportGrid

    ''' <summary>
    ''' Rectangle.Empty means the cell has not been laid out yet, and RettangoloCella then returns
    ''' Empty.
    ''' </summary>
    <NonSerialized()> _
    Public ContentsContainer As Rectangle  ' Rettangolo che contiene il contenuto della cella INTERA

    <NonSerialized()> _
    Public StatusChanged As Boolean

    ''' <summary>
    ''' Editor window for this cell, reused by OpenCellEditor until it is disposed.
    ''' </summary>
    <NonSerialized()> _
    Public CellEditorForm As CellEditorForm

    ''' <summary>
    ''' Set from MeterImg and ReportField.ImageMeter at the start of NecessaryWidth,
    ''' NecessaryHeight, DisegnaCell and PublishCell_TD, so it reflects the latest MeterImg before
    ''' any layout code reads it.
    ''' </summary>
    <NonSerialized()> _
    Private MeterLayout As PublicEnumerations.MeterLayout

    ''' <summary>
    ''' Set from the active alarm at the same points as MeterLayout. It is AlertImageLayout_None
    ''' whenever there is no alarm or the alarm has no resampled work image.
    ''' </summary>
    <NonSerialized()> _
    Private AlertImageLayout As PublicEnumerations.AlertImageLayout

    <NonSerialized()> _
    Public Porzione As PortionOfReportGridVisual

    ''' <summary>
    ''' Serialized keys and list positions of the non-serialized links, written by Backup and read
    ''' by Restore.
    ''' </summary>
    Public Cell_RestoreInfo As Cell_RestoreInfo


    ''' <summary>
    ''' Looks up the grid row by RowColCoordinate.Row, so ReportGridVisual must already be set.
    ''' ColonnaGrid does the same by Col.
    ''' </summary>
    Public Function RigaGrid() As RigaGrid
        Return ReportGridVisual.RigheGrid.ListaKey_Oggetti(RowColCoordinate.Row)
    End Function

    Public Function ColonnaGrid() As ColonnaGrid
        Return ReportGridVisual.ColonneGrid.ListaKey_Oggetti(RowColCoordinate.Col)
    End Function

    ''' <summary>
    ''' Records each non-null link as a key or list position in a fresh Cell_RestoreInfo before the
    ''' cell is serialized. Links that are Nothing leave the matching member at whatever the
    ''' Cell_RestoreInfo constructor sets, and Restore skips a member only when it is Nothing or not
    ''' above -1.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        Cell_RestoreInfo = New Cell_RestoreInfo()
        With Cell_RestoreInfo
            If Not ReportField Is Nothing Then .KeyReportField = ReportField.KeyName
            If Not ReportFieldStack Is Nothing Then .KeyReportFieldStack = ReportFieldStack.KeyName
            If Not TotalForMeasure Is Nothing Then .KeyTotalForMeasure = TotalForMeasure.KeyName_TotalForMeasure
            If Not TotalForGridFunction Is Nothing Then .KeyTotalForGridFunction = TotalForGridFunction.KeyName_TotalForGridFunction
            If Not ReportFieldStratificanteTotale Is Nothing Then .KeyReportFieldStratificanteTotale = ReportFieldStratificanteTotale.KeyName
            ' Block identifiers are stored by their position among the keys of the grid list they
            ' belong to. Spacing identifiers use the same row and column lists as data
            ' identifiers, while headers, totals and sections each use their own lists.
            If Not BlockIdentifierRiga Is Nothing Then .IndexBlockIdentifierRiga = ReportGridVisual.BlockIdentifiersRiga.IndexOfKey(BlockIdentifierRiga)
            If Not BlockIdentifierColonna Is Nothing Then .IndexBlockIdentifierColonna = ReportGridVisual.BlockIdentifiersColonna.IndexOfKey(BlockIdentifierColonna)

            If Not BlockIdentifierRiga_Spacing Is Nothing Then .IndexBlockIdentifierRiga_Spacing = ReportGridVisual.BlockIdentifiersRiga.IndexOfKey(BlockIdentifierRiga_Spacing)
            If Not BlockIdentifierColonna_Spacing Is Nothing Then .IndexBlockIdentifierColonna_Spacing = ReportGridVisual.BlockIdentifiersColonna.IndexOfKey(BlockIdentifierColonna_Spacing)

            If Not BlockIdentifierPerTotaleRiga Is Nothing Then .IndexBlockIdentifierPerTotaleRiga = ReportGridVisual.BlockIdentifiersPerTotaliRiga.IndexOfKey(BlockIdentifierPerTotaleRiga)
            If Not BlockIdentifierPerTotaleColonna Is Nothing Then .IndexBlockIdentifierPerTotaleColonna = ReportGridVisual.BlockIdentifiersPerTotaliColonna.IndexOfKey(BlockIdentifierPerTotaleColonna)

            If Not BlockIdentifierColonnaHeader Is Nothing Then .IndexBlockIdentifierColonnaHeader = ReportGridVisual.BlockIdentifiersColonnaPerHeaders.IndexOfKey(BlockIdentifierColonnaHeader)
            If Not BlockIdentifierRigaHeader Is Nothing Then .IndexBlockIdentifierRigaHeader = ReportGridVisual.BlockIdentifiersRigaPerHeaders.IndexOfKey(BlockIdentifierRigaHeader)

            If Not BlockIdentifierColonnaHeaderSectionHoriz Is Nothing Then .IndexBlockIdentifierColonnaHeaderSezioneOrizzontale = ReportGridVisual.BlockIdentifiersColonnaPerHeaders_SectionsHoriz.IndexOfKey(BlockIdentifierColonnaHeaderSectionHoriz)
            If Not BlockIdentifierRigaHeaderSectionVert Is Nothing Then .IndexBlockIdentifierRigaHeaderSezioneVerticale = ReportGridVisual.BlockIdentifiersRigaPerHeaders_SectionsVert.IndexOfKey(BlockIdentifierRigaHeaderSectionVert)

        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the links from Cell_RestoreInfo after deserialization. RuntimeLinks must be a
    ''' RuntimeLinks_Cell carrying the grid, which is the type RestoreLinksType reports. Fields are
    ''' found by key in the engine's OggettiFieldReport and block identifiers by position in the
    ''' same lists Backup used, so those lists must be in the same order as when Backup ran.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object) _
        Implements IoggettoWithBackupRestore.Restore
        Dim PRuntimeLinks As RuntimeLinks_Cell = RuntimeLinks
        With PRuntimeLinks
            ' Must come first, because every lookup below goes through ReportGridVisual.
            ReportGridVisual = .ReportGridVisual
        End With
        ' With no saved info, the cell keeps only its grid link.
        If Not Cell_RestoreInfo Is Nothing Then
            With Cell_RestoreInfo
                If Not .KeyReportField Is Nothing Then ReportField = ReportGridVisual.ReportGridEngine.OggettiFieldReport(.KeyReportField)
                If Not .KeyReportFieldStack Is Nothing Then ReportFieldStack = ReportGridVisual.ReportGridEngine.OggettiFieldReport(.KeyReportFieldStack)
                If Not .KeyReportFieldStratificanteTotale Is Nothing Then ReportFieldStratificanteTotale = ReportGridVisual.ReportGridEngine.OggettiFieldReport(.KeyReportFieldStratificanteTotale)
                ' Relies on ReportField being restored just above and being a ReportFieldMeasure.
                ' The grid function total on the next line likewise needs a
                ' ReportFieldGridFunction.
                If Not .KeyTotalForMeasure Is Nothing Then TotalForMeasure = CType(ReportField, ReportFieldMeasure).TotalForMeasures.ListaKey_Oggetti(.KeyTotalForMeasure)
                If Not .KeyTotalForGridFunction Is Nothing Then TotalForGridFunction = CType(ReportField, ReportFieldGridFunction).TotalForGridFunctions.ListaKey_Oggetti(.KeyTotalForGridFunction)
                ' A position of -1 or less means no identifier was saved. Any other position
                ' indexes the Keys collection directly, so the list must hold at least that many
                ' keys.
                If .IndexBlockIdentifierRiga > -1 Then BlockIdentifierRiga = ReportGridVisual.BlockIdentifiersRiga.Keys(.IndexBlockIdentifierRiga)
                If .IndexBlockIdentifierColonna > -1 Then BlockIdentifierColonna = ReportGridVisual.BlockIdentifiersColonna.Keys(.IndexBlockIdentifierColonna)

                ' Spacing positions are also checked against the list count, so a stale position
                ' leaves the identifier Nothing instead of indexing past the end.
                If .IndexBlockIdentifierRiga_Spacing > -1 AndAlso _
                    .IndexBlockIdentifierRiga_Spacing < ReportGridVisual.BlockIdentifiersRiga.Count Then
                    BlockIdentifierRiga_Spacing = ReportGridVisual.BlockIdentifiersRiga.Keys(.IndexBlockIdentifierRiga_Spacing)
                End If

                If .IndexBlockIdentifierColonna_Spacing > -1 AndAlso _
                    .IndexBlockIdentifierColonna_Spacing < ReportGridVisual.BlockIdentifiersColonna.Count Then
                    BlockIdentifierColonna_Spacing = ReportGridVisual.BlockIdentifiersColonna.Keys(.IndexBlockIdentifierColonna_Spacing)
                End If


                If .IndexBlockIdentifierPerTotaleRiga > -1 Then BlockIdentifierPerTotaleRiga = ReportGridVisual.BlockIdentifiersPerTotaliRiga.Keys(.IndexBlockIdentifierPerTotaleRiga)
                If .IndexBlockIdentifierPerTotaleColonna > -1 Then BlockIdentifierPerTotaleColonna = ReportGridVisual.BlockIdentifiersPerTotaliColonna.Keys(.IndexBlockIdentifierPerTotaleColonna)


                If .IndexBlockIdentifierColonnaHeader > -1 Then BlockIdentifierColonnaHeader = ReportGridVisual.BlockIdentifiersColonnaPerHeaders.Keys(.IndexBlockIdentifierColonnaHeader)
                If .IndexBlockIdentifierRigaHeader > -1 Then BlockIdentifierRigaHeader = ReportGridVisual.BlockIdentifiersRigaPerHeaders.Keys(.IndexBlockIdentifierRigaHeader)


                If .IndexBlockIdentifierColonnaHeaderSezioneOrizzontale > -1 Then BlockIdentifierColonnaHeaderSectionHoriz = ReportGridVisual.BlockIdentifiersColonnaPerHeaders_SectionsHoriz.Keys(.IndexBlockIdentifierColonnaHeaderSezioneOrizzontale)
                If .IndexBlockIdentifierRigaHeaderSezioneVerticale > -1 Then BlockIdentifierRigaHeaderSectionVert = ReportGridVisual.BlockIdentifiersRigaPerHeaders_SectionsVert.Keys(.IndexBlockIdentifierRigaHeaderSezioneVerticale)


            End With

        End If

    End Sub

    ''' <summary>
    ''' Tells the restore caller which links object to build and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_Cell)
        End Get
    End Property

    ''' <summary>
    ''' Returns the whole cell rectangle including borders, derived from ContentsContainer by
    ''' DrawStyleUsato. When ContentsContainer is Empty, Exit Function returns the default
    ''' Rectangle, which is Empty, and DrawStyleUsato is not touched.
    ''' </summary>
    Public Function RettangoloCella() As Rectangle
        If ContentsContainer = Rectangle.Empty Then Exit Function
        Return DrawStyleUsato.ContainerWithBordersDaContentsContainer(ContentsContainer)
    End Function

    ''' <summary>
    ''' Builds the text shown in the cell, with WebFixed choosing HTML escaping. The checks run in a
    ''' fixed order: blank cells, missing field, alarm alternative text, Metro meter, then the
    ''' content type. Symbol cases return early and skip escaping, while formatted values and labels
    ''' are escaped when WebFixed is True. Measurement, painting, publishing and CreaCellInformation
    ''' all call it, so a change here alters sizes as well as output.
    ''' </summary>
    Public Function TextualValueDisplayedInCell_Create(ByVal MessagingSystem As AppBasics.MessagingSystem, _
                                                       ByVal WebFixed As Boolean) As String
        Dim Stringa As String = Nothing

        ' Blank cells return a single space, or the HTML non-breaking space entity on the web, so
        ' the text is never empty.
        If CellValueType = PublicEnumerations.CellValueType.BlankWithNoText Then
            If Not WebFixed Then
                Return " "
            Else
                Return "&nbsp;"
            End If
        End If

        ' A cell without a field shows Removed, except a merged header or section cell whose
        ' fusion template still has a field.
        If ReportField Is Nothing Then
            If CellValueType = PublicEnumerations.CellValueType.HeaderSection OrElse _
                CellValueType = PublicEnumerations.CellValueType.HeaderFusion Then
                If FusionOfCells.CellTemplate.ReportField Is Nothing Then
                    Return "Removed"
                End If
            Else
                Return "Removed"
            End If

        End If

        '#### gestione Alarm
        '### Gestione allarmi con modifica effetto allarme sul testo della cella
        If Not AlarmInReportGridAttivo Is Nothing AndAlso AlarmInReportGridAttivo.AlarmEffect.TextTreatment = PublicEnumerations.TextTreatment.UseAlternativeText Then
            ' Alarm alternative text takes priority over every format below, and only the web
            ' variant is escaped.
            If Not WebFixed Then
                Return AlarmInReportGridAttivo.AlarmEffect().EffectText
            Else
                Return Procedures_HTML.FixStringForWEB(AlarmInReportGridAttivo.AlarmEffect().EffectText)
            End If
        End If

        ' With a Metro meter the image alone stands for the value, so the text is empty.
        If Not MeterImg Is Nothing AndAlso ReportField.ImageMeter.MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Metro Then
            Return String.Empty
        End If

        Select Case CellValueType
            ' A merged dimension cell formats its template's value, so every piece of the merge
            ' shows the same text.
            Case PublicEnumerations.CellValueType.DatoDiDimensione
                If FusionOfCells Is Nothing Then
                    ComputeValueString(Stringa)
                Else
                    FusionOfCells.CellTemplate.ComputeValueString(Stringa)
                End If
            ' Values and totals of measures and grid functions go through ComputeValueString,
            ' which applies the field's number or date format.
            Case PublicEnumerations.CellValueType.DatoDiMeasure, _
                 PublicEnumerations.CellValueType.DatoDiGridFunction, _
                 PublicEnumerations.CellValueType.DatoDiMeasureTotal, _
                 PublicEnumerations.CellValueType.DatoDiGridFunctionTotal
                ComputeValueString(Stringa)
            Case PublicEnumerations.CellValueType.ReportFieldHeader
                If CellValueType = PublicEnumerations.CellValueType.HeaderFusion Then
                    Stringa = FusionOfCells.CellTemplate.ReportField.HeaderName
                Else
                    Stringa = ReportField.HeaderName
                End If

            Case PublicEnumerations.CellValueType.BlankWithNoText
            Case PublicEnumerations.CellValueType.DatoDiSezione
                If CellValueType = PublicEnumerations.CellValueType.HeaderSection Then
                    FusionOfCells.CellTemplate.ComputeValueString(Stringa)
                Else
                    ComputeValueString(Stringa)
                End If

            ' Total labels appear only when the field's ShowLabelsOfTotals is on; otherwise
            ' Stringa stays Nothing.
            Case PublicEnumerations.CellValueType.TotalLabelsOnMeasure
                If ReportField.ShowLabelsOfTotals Then
                    Stringa = TotalForMeasure.TotalReportLabel_Measure
                End If
            Case PublicEnumerations.CellValueType.TotalLabelsOnGridFunction
                If ReportField.ShowLabelsOfTotals Then
                    Stringa = TotalForGridFunction.TotalReportLabel_GridFunction
                End If
            ' Special contents return the field's configured symbol directly, without web
            ' escaping.
            Case PublicEnumerations.CellValueType.NullValue
                Return ReportField.NullValueSymbol
            Case PublicEnumerations.CellValueType.NoRecord
                Return ReportField.NoRecordsSymbol
            Case PublicEnumerations.CellValueType.NothingValue
                Return ReportField.NothingSymbol
            Case PublicEnumerations.CellValueType.NotSet
                Return ReportField.NotSetSymbol
            Case PublicEnumerations.CellValueType.InfinityOrNaN
                Return ReportField.InfinityOrNaNSymbol
            ' A rolled-up value is shown as a plus sign, returned unchanged on both the screen and
            ' web paths.
            Case PublicEnumerations.CellValueType.RolledUp
                Return "+"
            Case PublicEnumerations.CellValueType.NoMatchingField
                Return ReportField.NoMatchingFieldSymbol
            Case PublicEnumerations.CellValueType.NotApplicable
                Return ReportField.NotApplicableSymbol
        End Select
        ' Only texts that reach this point are escaped for HTML when WebFixed is True.
        If Not WebFixed Then
            Return Stringa
        Else
            Return Procedures_HTML.FixStringForWEB(Stringa)
        End If
    End Function

    '### you can COMMENT the next lines 
    Public Sub ComputeValueString(ByRef Stringa As String)
        ' Formats Value into Stringa by its runtime type. Nothing gives the field's NothingSymbol;
        ' strings and chars are used as they are, without the before and after texts; numbers go
        ' to PrepareNumber; dates use the field's DateFormat. A value of any other type leaves
        ' Stringa as the caller passed it, which is Nothing when called from
        ' TextualValueDisplayedInCell_Create.
        If Value Is Nothing Then
            Stringa = ReportField.NothingSymbol
            Exit Sub
        End If

        If TypeOf (Value) Is String OrElse TypeOf (Value) Is Char Then
            Stringa = Value.ToString()
        ElseIf IsNumeric(Value) Then
            PrepareNumber(Stringa)
        ElseIf IsDate(Value) Then
            ' Strings were handled above, so here Value is a non-string that IsDate accepts,
            ' converted by the implicit assignment.
            Dim Data As Date = Value
            ' Each DateFormat maps to a fixed pattern. Iso8601 joins the numbers without zero
            ' padding, so month 3 and day 5 end in -3-5, while the other formats use two-digit
            ' patterns. A DateFormat not listed leaves Stringa unchanged.
            Select Case ReportField.DateFormat
                Case PublicEnumerations.DateFormat.ItalianGMA
                    Stringa = Data.ToString("MM/dd/yyyy")
                Case PublicEnumerations.DateFormat.ItalianGMA_WithSlash
                    Stringa = Data.ToString("dd/MM/yyyy")
                Case PublicEnumerations.DateFormat.Iso8601_WithSlash
                    Stringa = Data.ToString("yyyy/MM/dd")
                Case PublicEnumerations.DateFormat.Iso8601
                    Stringa = Data.Year & "-" & Data.Month & "-" & Data.Day
            End Select
            ' The time is appended unpadded too: 9 hours, 5 minutes and 0 seconds gives 9:5:0.
            If ReportField.InsertTimeAlso Then

                Stringa &= " " & Data.Hour & ":" & Data.Minute & ":" & Data.Second
            End If
            ' TextBeforeValue and TextAfterValue wrap the date only when EnableAdditionalSymbols
            ' is on.
            If ReportField.EnableAdditionalSymbols Then
                Stringa = ReportField.TextBeforeValue & Stringa & ReportField.TextAfterValue
            End If

        End If

    End Sub



    '### you can COMMENT this part, it's not compulsory for the code
    Public Sub PrepareNumber(ByRef Stringa As String)
        ' Formats the numeric Value by the field's NumberFormat. US and IT apply
        ' NumericalFormatString with the matching global culture. ReportAS400 treats ordinary
        ' values as numbers that encode dates and hands them to CreaDataAS400, while measure and
        ' grid function totals are formatted as plain numbers.
        Dim Numero As Double = Value
        Select Case ReportField.NumberFormat
            Case PublicEnumerations.NumberFormat.US
                Stringa = Numero.ToString(ReportField.NumericalFormatString, VariabiliGlobali.G_CultureUS)
            Case PublicEnumerations.NumberFormat.IT
                Stringa = Numero.ToString(ReportField.NumericalFormatString, VariabiliGlobali.G_CultureIT)
            Case PublicEnumerations.NumberFormat.ReportAS400
                Select Case CellValueType
                    Case PublicEnumerations.CellValueType.DatoDiMeasureTotal, _
                         PublicEnumerations.CellValueType.DatoDiGridFunctionTotal
                        If ReportField.NumberFormat = PublicEnumerations.NumberFormat.US Then
                            Stringa = Numero.ToString(ReportField.NumericalFormatString, VariabiliGlobali.G_CultureUS)
                        Else
                            Stringa = Numero.ToString(ReportField.NumericalFormatString, VariabiliGlobali.G_CultureIT)
                        End If
                    Case Else
                        CreaDataAS400(Stringa, Numero)
                End Select

        End Select
        ' Applied after every branch, including AS400 dates. A NumberFormat not listed leaves
        ' Stringa as passed in, and it is then wrapped.
        If ReportField.EnableAdditionalSymbols Then
            Stringa = ReportField.TextBeforeValue & Stringa & ReportField.TextAfterValue
        End If
    End Sub

    '### you can COMMENT this part, it's not compulsory for the code
    Public Sub CreaDataAS400(ByRef Stringa As String, ByVal Valore As Double)
        ' Converts an AS400-style number to a date with AS400NumberToDate and formats it the way
        ' ComputeValueString does. Any exception, for example a number that is not a valid encoded
        ' date, falls back to plain number formatting with the US or IT culture.
        Try
            Dim Data As Date = AppBasics.Procedures_Application.AS400NumberToDate(Valore)
            Select Case ReportField.DateFormat
                Case PublicEnumerations.DateFormat.ItalianGMA
                    Stringa = Data.ToString("MM/dd/yyyy")
                Case PublicEnumerations.DateFormat.ItalianGMA_WithSlash
                    Stringa = Data.ToString("dd/MM/yyyy")
                Case PublicEnumerations.DateFormat.Iso8601_WithSlash
                    Stringa = Data.ToString("yyyy/MM/dd")
                Case PublicEnumerations.DateFormat.Iso8601
                    Stringa = Data.Year & "-" & Data.Month & "-" & Data.Day
            End Select
        Catch
            If ReportField.NumberFormat = PublicEnumerations.NumberFormat.US Then
                Stringa = Valore.ToString(ReportField.NumericalFormatString, VariabiliGlobali.G_CultureUS)
            Else
                Stringa = Valore.ToString(ReportField.NumericalFormatString, VariabiliGlobali.G_CultureIT)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes an edited display text back to wherever that text came from: the value itself, a
    ''' merged group's values, the field's header or symbols, a total label, the alarm text or a
    ''' grid preference. Returns True when the edit was taken, and False for blank cells, failed
    ''' conversions and content types not listed. Symbol and label edits change the field or total
    ''' object, so every cell showing that symbol changes too.
    ''' </summary>
    Public Function VisualContent_Imposta(ByVal MessagingSystem As AppBasics.MessagingSystem, _
                                          ByVal NewValue As String) As Boolean
        If StringComparer.InvariantCulture.Compare(Convert.ToString(Value), Convert.ToString(Value)) <> 0 Then Return False


        '### Gestione allarmi con modifica effetto allarme sul testo della cella
        If Not AlarmInReportGridAttivo Is Nothing AndAlso AlarmInReportGridAttivo.AlarmEffect.TextTreatment = PublicEnumerations.TextTreatment.UseAlternativeText Then
            ' While an alarm's alternative text is displayed, the edit changes that text on the
            ' alarm effect and leaves Value alone.
            AlarmInReportGridAttivo.AlarmEffect().EffectText = NewValue
            Return True
        End If


        Select Case CellValueType

            ' Dimension values are stored as the new string. In a merge, every cell listed in
            ' RowColCoordinatesInFusione gets it, so all pieces stay in step.
            Case PublicEnumerations.CellValueType.DatoDiDimensione
                If FusionOfCells Is Nothing Then
                    Value = NewValue
                    Return True
                Else
                    Dim CellaInFusione As Cell
                    For Each CoordinateRC As RowColCoordinate In FusionOfCells.RowColCoordinatesInFusione
                        CellaInFusione = ReportGridVisual.CelleReportGrid(CoordinateRC)
                        CellaInFusione.Value = NewValue
                    Next
                End If
                Return True
            Case PublicEnumerations.CellValueType.ReportFieldHeader
                If CellValueType = PublicEnumerations.CellValueType.HeaderFusion Then
                    FusionOfCells.CellTemplate.ReportField.HeaderName = NewValue
                Else
                    ReportField.HeaderName = NewValue
                End If
                Return True
            Case PublicEnumerations.CellValueType.DatoDiSezione
                If CellValueType = PublicEnumerations.CellValueType.HeaderSection Then
                    FusionOfCells.CellTemplate.Value = NewValue
                Else
                    Value = NewValue
                End If
                Return True
            ' Measure and grid function values keep their existing type: Convert.ChangeType turns
            ' the text into Value's type using the current culture. Typing 12.5 over a Double
            ' stores a Double, while text such as abc throws, shows a message box and returns
            ' False with Value unchanged.
            Case PublicEnumerations.CellValueType.DatoDiMeasure, _
                 PublicEnumerations.CellValueType.DatoDiGridFunction, _
                 PublicEnumerations.CellValueType.DatoDiMeasureTotal, _
                 PublicEnumerations.CellValueType.DatoDiGridFunctionTotal
                Try
                    Dim ConvertValue As Object = Convert.ChangeType(NewValue, Value.GetType) 'necessario per fare i controlli di tipo
                    Value = ConvertValue
                    Return True
                Catch ex As Exception

                    MsgBox(Procedures_Application.ExpandException(ex) & vbCrLf & _
                           "The new value is expected to be convertible to " & Value.GetType.Name & " (type of the existing value)", _
                           MsgBoxStyle.Information)
                    Return False
                End Try
            ' Symbol edits change the field's setting, not this cell, so they affect every cell of
            ' the field that shows that symbol.
            Case PublicEnumerations.CellValueType.NullValue
                ReportField.NullValueSymbol = NewValue
                Return True
            Case PublicEnumerations.CellValueType.NoRecord
                ReportField.NoRecordsSymbol = NewValue
                Return True
            Case PublicEnumerations.CellValueType.TotalLabelsOnMeasure
                TotalForMeasure.TotalReportLabel_Measure = NewValue
                Return True
            Case PublicEnumerations.CellValueType.TotalLabelsOnGridFunction
                TotalForGridFunction.TotalReportLabel_GridFunction = NewValue
                Return True
            Case PublicEnumerations.CellValueType.BlankWithNoText
                Return False
            Case PublicEnumerations.CellValueType.NothingValue
                ReportField.NothingSymbol = NewValue
                Return True
            Case PublicEnumerations.CellValueType.NotSet
                ReportField.NotSetSymbol = NewValue
                Return True
            Case PublicEnumerations.CellValueType.InfinityOrNaN
                ReportField.InfinityOrNaNSymbol = NewValue
                Return True
            Case PublicEnumerations.CellValueType.NotApplicable
                ReportField.NotApplicableSymbol = NewValue
                Return True
            Case PublicEnumerations.CellValueType.NoMatchingField
                ReportField.NoMatchingFieldSymbol = NewValue
                Return True
            ' The rolled-up symbol is stored as a grid-wide preference rather than a field
            ' setting.
            Case PublicEnumerations.CellValueType.RolledUp
                ReportGridVisual.ReportGridPreferences.SetOfChildsOfRolledUpValueSymbol = NewValue
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Returns the value another field has in the same row or column as this cell, looked up by the
    ''' name users know it under. It throws for an unknown name, for a field not used in the report
    ''' and for section fields. When no cell exists at the computed position it marks this cell
    ''' NoMatchingField and returns Nothing. A field type outside the three handled falls through
    ''' and returns Nothing with CellValueType unchanged.
    ''' </summary>
    Public Function Field(ByVal FieldUserName As String) As Object

        If Not ReportGridVisual.AssociazioneUserNamesKeys.ContainsKey(FieldUserName) Then
            CellValueType = PublicEnumerations.CellValueType.NotSet
            Throw New Exception(Chr(34) & FieldUserName & Chr(34) & ": fields with such a name does not exists")
        End If
        ' Names map to key names, and only fields in OggettiFieldReportUsati qualify. From here
        ' on, the local ReportField shadows the member of the same name.
        Dim FieldKeyName As String = ReportGridVisual.AssociazioneUserNamesKeys(FieldUserName)
        Dim ReportField As ReportField = ReportGridVisual.ReportGridEngine.OggettiFieldReportUsati.ValueFromKey(FieldKeyName)
        If ReportField Is Nothing Then
            CellValueType = PublicEnumerations.CellValueType.NotSet
            Throw New Exception(Chr(34) & FieldUserName & Chr(34) & ": field is not not used in report")
        End If
        Dim Cella As Cell = Nothing

        With ReportField
            Select Case .TipoReportField
                ' A column-disposed dimension shares this cell's row at the field's column for the
                ' current block, and a row-disposed one shares this cell's column. For a cell at
                ' row 5, column 2 and a column field whose
                ' PosizioneAssolutaInGridPerBloccoCorrente is 7, the lookup key is (5, 7).
                ' NonInGrid fields return this cell's own value.
                Case PublicEnumerations.TipoReportField.Dimension
                    Select Case .DisposizioneReportField
                        Case PublicEnumerations.DisposizioneReportField.ColonnaOSezioneVerticale
                            Dim RowColCoordinate As New RowColCoordinate(Me.RowColCoordinate.Row, _
                                                                               .PosizioneAssolutaInGridPerBloccoCorrente)
                            Cella = .CelleValue.ValueFromKey(RowColCoordinate)
                        Case PublicEnumerations.DisposizioneReportField.RigaOSezioneOrizzontale
                            Dim RowColCoordinate As New RowColCoordinate(.PosizioneAssolutaInGridPerBloccoCorrente, _
                                                                              Me.RowColCoordinate.Col)
                            Cella = .CelleValue.ValueFromKey(RowColCoordinate)
                        Case PublicEnumerations.DisposizioneReportField.SezioneVerticale
                            Throw New Exception(FieldUserName & Chr(34) & ": function " & Chr(34) & "field()" & Chr(34) & " is not be used on vertical section fields")
                        Case PublicEnumerations.DisposizioneReportField.SezioneOrizzontale
                            Throw New Exception(FieldUserName & Chr(34) & ": function " & Chr(34) & "field()" & Chr(34) & " is not be used on horizontal section fields")
                        Case PublicEnumerations.DisposizioneReportField.NonInGrid
                            Cella = Me
                        Case Else
                            Throw New Exception("Unexpected event: DisposizioneReportField new or not set")

                    End Select
                    If Cella Is Nothing Then
                        CellValueType = PublicEnumerations.CellValueType.NoMatchingField
                        Return Nothing
                    End If
                    Return Cella.Value


                ' For measures, the dictionary also depends on this cell's role. Value roles look
                ' in CelleValue, total roles search each total in OrderedSequence and take the
                ' first whose CelleTotali holds the coordinate, and any other role yields
                ' NoMatchingField.
                Case PublicEnumerations.TipoReportField.Measure
                    With CType(ReportField, ReportFieldMeasure)
                        Select Case .DisposizioneReportField
                            Case PublicEnumerations.DisposizioneReportField.ColonnaOSezioneVerticale
                                Dim RowColCoordinate As New RowColCoordinate(Me.RowColCoordinate.Row, _
                                                                                .PosizioneAssolutaInGridPerBloccoCorrente)
                                Select Case CellRole
                                    Case PublicEnumerations.CellRole.CellColumnMeasure, _
                                         PublicEnumerations.CellRole.CellColumnFunctionForGrid
                                        Cella = .CelleValue.ValueFromKey(RowColCoordinate)
                                    Case PublicEnumerations.CellRole.CellColumnTotal, _
                                         PublicEnumerations.CellRole.CellColumnTotalForCross
                                        ' The loop variable is declared here, so it is a new local
                                        ' that shadows the TotalForMeasure field, and the search
                                        ' leaves that field unchanged.
                                        For Each TotalForMeasure As TotalForMeasure In .TotalForMeasures.OrderedSequence
                                            With TotalForMeasure
                                                If .CelleTotali.ContainsKey(RowColCoordinate) Then
                                                    Cella = .CelleTotali.ValueFromKey(RowColCoordinate)
                                                    Exit For
                                                End If
                                            End With
                                        Next
                                    Case Else
                                        CellValueType = PublicEnumerations.CellValueType.NoMatchingField
                                        Return Nothing
                                End Select

                            Case PublicEnumerations.DisposizioneReportField.RigaOSezioneOrizzontale
                                Dim RowColCoordinate As New RowColCoordinate(.PosizioneAssolutaInGridPerBloccoCorrente, _
                                                                                   Me.RowColCoordinate.Col)
                                Select Case CellRole
                                    Case PublicEnumerations.CellRole.CellRowMeasure, _
                                         PublicEnumerations.CellRole.CellRowFunctionForGrid
                                        Cella = .CelleValue.ValueFromKey(RowColCoordinate)
                                    Case PublicEnumerations.CellRole.CellRowTotal, _
                                         PublicEnumerations.CellRole.CellRowTotalForCross
                                        For Each TotalForMeasure As TotalForMeasure In .TotalForMeasures.OrderedSequence
                                            With TotalForMeasure
                                                If .CelleTotali.ContainsKey(RowColCoordinate) Then
                                                    Cella = .CelleTotali.ValueFromKey(RowColCoordinate)
                                                    Exit For
                                                End If
                                            End With
                                        Next
                                    Case Else
                                        CellValueType = PublicEnumerations.CellValueType.NoMatchingField
                                        Return Nothing
                                End Select
                            Case PublicEnumerations.DisposizioneReportField.SezioneVerticale
                                Throw New Exception(FieldUserName & Chr(34) & ": function " & Chr(34) & "field()" & Chr(34) & " is not to be used on vertical section fields")
                            Case PublicEnumerations.DisposizioneReportField.SezioneOrizzontale
                                Throw New Exception(FieldUserName & Chr(34) & ": function " & Chr(34) & "field()" & Chr(34) & " is not to be used on horizontal section fields")
                            Case PublicEnumerations.DisposizioneReportField.NonInGrid
                                Cella = Me
                            Case Else
                                Throw New Exception("Unexpected event: DisposizioneReportField new or not set")

                        End Select
                    End With
                    If Cella Is Nothing Then
                        CellValueType = PublicEnumerations.CellValueType.NoMatchingField
                        Return Nothing
                    End If
                    Return Cella.Value


                ' Grid functions follow the same rules as measures, searching
                ' TotalForGridFunctions for total roles.
                Case PublicEnumerations.TipoReportField.StratificatoreGrid
                    With CType(ReportField, ReportFieldGridFunction)
                        Select Case .DisposizioneReportField
                            Case PublicEnumerations.DisposizioneReportField.ColonnaOSezioneVerticale
                                Dim RowColCoordinate As New RowColCoordinate(Me.RowColCoordinate.Row, _
                                                                               .PosizioneAssolutaInGridPerBloccoCorrente)
                                Select Case CellRole
                                    Case PublicEnumerations.CellRole.CellColumnMeasure, _
                                         PublicEnumerations.CellRole.CellColumnFunctionForGrid
                                        Cella = .CelleValue.ValueFromKey(RowColCoordinate)
                                    Case PublicEnumerations.CellRole.CellColumnTotal, _
                                         PublicEnumerations.CellRole.CellColumnTotalForCross
                                        For Each TotalForGridFunction As TotalForGridFunction In .TotalForGridFunctions.OrderedSequence
                                            With TotalForGridFunction
                                                If .CelleTotali.ContainsKey(RowColCoordinate) Then
                                                    Cella = .CelleTotali.ValueFromKey(RowColCoordinate)
                                                    Exit For
                                                End If
                                            End With
                                        Next
                                    Case Else
                                        CellValueType = PublicEnumerations.CellValueType.NoMatchingField
                                        Return Nothing
                                End Select
                            Case PublicEnumerations.DisposizioneReportField.RigaOSezioneOrizzontale
                                Dim RowColCoordinate As New RowColCoordinate(.PosizioneAssolutaInGridPerBloccoCorrente, _
                                                                             Me.RowColCoordinate.Col)
                                Select Case CellRole
                                    Case PublicEnumerations.CellRole.CellRowMeasure, _
                                         PublicEnumerations.CellRole.CellRowFunctionForGrid
                                        Cella = .CelleValue.ValueFromKey(RowColCoordinate)
                                    Case PublicEnumerations.CellRole.CellRowTotal, _
                                         PublicEnumerations.CellRole.CellRowTotalForCross

                                        For Each TotalForGridFunction As TotalForGridFunction In .TotalForGridFunctions.OrderedSequence
                                            With TotalForGridFunction
                                                If .CelleTotali.ContainsKey(RowColCoordinate) Then
                                                    Cella = .CelleTotali.ValueFromKey(RowColCoordinate)
                                                    Exit For
                                                End If
                                            End With
                                        Next
                                    Case Else
                                        CellValueType = PublicEnumerations.CellValueType.NoMatchingField
                                        Return Nothing

                                End Select

                            Case PublicEnumerations.DisposizioneReportField.SezioneVerticale
                                Throw New Exception(FieldUserName & Chr(34) & ": function " & Chr(34) & "field()" & Chr(34) & " is not be used on vertical section fields")
                            Case PublicEnumerations.DisposizioneReportField.SezioneOrizzontale
                                Throw New Exception(FieldUserName & Chr(34) & ": function " & Chr(34) & "field()" & Chr(34) & " is not be used on horizontal section fields")
                            Case PublicEnumerations.DisposizioneReportField.NonInGrid
                                Cella = Me
                            Case Else
                                Throw New Exception("Unexpected event")

                        End Select
                    End With

                    If Cella Is Nothing Then
                        CellValueType = PublicEnumerations.CellValueType.NoMatchingField
                        Return Nothing 'se è vuota (va bene per null o recordset senza record
                    End If
                    Return Cella.Value

            End Select

        End With
    End Function

    ''' <summary>
    ''' Chooses DrawStyleUsato. The role's automatic style is taken first. A field-specific style
    ''' replaces it when the field enables one for that style category. Alternation then picks the
    ''' main or alternate member, and an active alarm style can finally replace the result with a
    ''' modified copy. Must run before RettangoloCella, measurement, drawing and publishing, which
    ''' all read DrawStyleUsato.
    ''' </summary>
    Public Sub ImpostaStile(ByVal MessagingSystem As AppBasics.MessagingSystem)
        Dim DrawStyleWithAlternate As DrawStyleWithAlternate = ReportGridVisual.ReportGridStyles.AssociazioneRuoliConStiliAutomatici.Item(CellRole)
        If Not ReportField Is Nothing Then
            With ReportField
                ' Each category has its own Active flag and style, and an override is used only
                ' when both are set. The StratificatoreGrid category keeps the automatic style.
                If .UseObjectSpecificStyle Then
                    Select Case DrawStyleWithAlternate.StyleCategory
                        Case PublicEnumerations.StyleCategory.StratificatoreGrid
                        Case PublicEnumerations.StyleCategory.Dimension, _
                             PublicEnumerations.StyleCategory.DimensionSpacing, _
                             PublicEnumerations.StyleCategory.Measure
                            If .DrawStyleWithAlternate_Values_Active AndAlso Not .DrawStyleWithAlternate_Values Is Nothing Then DrawStyleWithAlternate = .DrawStyleWithAlternate_Values

                        Case PublicEnumerations.StyleCategory.Totals
                            If .DrawStyleWithAlternate_Totals_Active AndAlso .DrawStyleWithAlternate_Totals IsNot Nothing Then DrawStyleWithAlternate = .DrawStyleWithAlternate_Totals

                        Case PublicEnumerations.StyleCategory.TotalLabels
                            If .DrawStyleWithAlternate_TotalLabels_Active AndAlso .DrawStyleWithAlternate_TotalLabels IsNot Nothing Then DrawStyleWithAlternate = .DrawStyleWithAlternate_TotalLabels

                        Case PublicEnumerations.StyleCategory.Headers
                            If .DrawStyleWithAlternate_Headers_Active AndAlso .DrawStyleWithAlternate_Headers IsNot Nothing Then DrawStyleWithAlternate = .DrawStyleWithAlternate_Headers

                        Case PublicEnumerations.StyleCategory.SectionHeaders
                            If .DrawStyleWithAlternate_Sections_Active AndAlso .DrawStyleWithAlternate_Sections IsNot Nothing Then DrawStyleWithAlternate = .DrawStyleWithAlternate_Sections
                    End Select
                End If
            End With
        End If


        ' Stays False unless the style allows alternation. Cross measure cells combine both flags
        ' by the grid's TipoAlternanza: with both flags True, Both and Either_or alternate while
        ' Exclusive does not; with only one True, Both does not alternate and the other two do.
        ' Every other role alternates when either flag is set.
        Dim AlternateEnabled As Boolean
        If DrawStyleWithAlternate.AlternateEnabled Then
            Select Case CellRole
                Case PublicEnumerations.CellRole.CellCrossMeasure
                    Select Case ReportGridVisual.ReportGridStyles.TipoAlternanza
                        Case PublicEnumerations.TipoAlternanza.Both
                            AlternateEnabled = AlternatingVertical And AlternatingHorizontal
                        Case PublicEnumerations.TipoAlternanza.Either_or
                            AlternateEnabled = AlternatingVertical Or AlternatingHorizontal
                        Case PublicEnumerations.TipoAlternanza.Exclusive
                            AlternateEnabled = AlternatingVertical Xor AlternatingHorizontal
                    End Select
                Case Else
                    AlternateEnabled = AlternatingVertical Or AlternatingHorizontal 'cambiato per le questioni di headers

            End Select
        End If
        ' The chosen pair is kept even when an alarm later replaces DrawStyleUsato.
        Me.DrawStyleWithAlternate = DrawStyleWithAlternate
        If AlternateEnabled Then
            DrawStyleUsato = DrawStyleWithAlternate.DrawStyleAlternate
        Else
            DrawStyleUsato = DrawStyleWithAlternate.DrawStyleMain
        End If


        '### Gestione allarmi
        ' #### PUÒ ESSERE COMMENTATO SENZA PROBLEMI
        Dim AlarmAttivoSuDrawStyle As Boolean = (Not AlarmInReportGridAttivo Is Nothing AndAlso AlarmInReportGridAttivo.AlarmEffect.UseThisStyle = True AndAlso Not AlarmInReportGridAttivo.AlarmEffect.DrawStyleWithAlternate Is Nothing)

        ' Alarm styling applies only when the effect asks for UseThisStyle and carries its own
        ' style pair.
        If AlarmAttivoSuDrawStyle = True Then
            Dim DrawStyle As DrawStyle
            If AlternateEnabled = True Then
                ' The alarm style is backed up, copied with CloneObjectInMemory, and the copy
                ' restored. The overrides below therefore change this cell's copy, not the alarm's
                ' own style. The same alternation choice decides which member is copied.
                AlarmInReportGridAttivo.AlarmEffect.DrawStyleWithAlternate.DrawStyleAlternate.Backup_DrawStyle()
                DrawStyle = Procedure.CloneObjectInMemory(AlarmInReportGridAttivo.AlarmEffect.DrawStyleWithAlternate.DrawStyleAlternate)
            Else
                AlarmInReportGridAttivo.AlarmEffect.DrawStyleWithAlternate.DrawStyleMain.Backup_DrawStyle()
                DrawStyle = Procedure.CloneObjectInMemory(AlarmInReportGridAttivo.AlarmEffect.DrawStyleWithAlternate.DrawStyleMain)
            End If
            DrawStyle.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(Nothing))
            ' With format exceptions, each Leave flag copies that property from the normal style,
            ' with border size and border type copied together. Brushes and pens are then rebuilt
            ' because the copy's properties changed after it was made. Without exceptions, the
            ' alarm style copy is used as it is.
            If AlarmInReportGridAttivo.AlarmEffect.UseFormatExceptions Then
                With AlarmInReportGridAttivo.AlarmEffect
                    If .LeaveAlignUnchanged = True Then DrawStyle.Alignment = DrawStyleUsato.Alignment
                    If .LeaveVAlignUnchanged = True Then DrawStyle.LineAlignment = DrawStyleUsato.LineAlignment
                    If .LeaveFontUnchanged = True Then DrawStyle.Font = DrawStyleUsato.Font
                    If .LeaveForecolorUnchanged = True Then DrawStyle.Forecolor = DrawStyleUsato.Forecolor
                    If .LeaveBackcolorUnchanged = True Then DrawStyle.BackColor = DrawStyleUsato.BackColor
                    If .LeaveBorderStyleUnchanged = True Then
                        DrawStyle.CellBorderSize = DrawStyleUsato.CellBorderSize
                        DrawStyle.TypeOfCellBorder = DrawStyleUsato.TypeOfCellBorder
                    End If

                End With
                DrawStyle.RecomputeFormatFlags_CreateBrushesAndPens()
            End If
            ' From here on DrawStyleUsato is the alarm copy, so sizes and painting follow the
            ' alarm style.
            DrawStyleUsato = DrawStyle
        End If
        '### Fine gestione allarmi
        ' #### PUÒ ESSERE COMMENTATO SENZA PROBLEMI

    End Sub

    ''' <summary>
    ''' Builds a multi-line description of the cell for display: coordinates, value and its type,
    ''' display text, role and content type, roll-up state, field and function details, block
    ''' identifiers, alternation flags and the laid-out rectangle. A cell under a rolled-up parent
    ''' gets a single roll-up line instead of the value details.
    ''' </summary>
    Public Function CreaCellInformation(ByVal MessagingSystem As AppBasics.MessagingSystem) As System.Text.StringBuilder
        Dim Finestra As New System.Text.StringBuilder
        With Finestra
            .Append("Cell " & RowColCoordinate.Row & ", " & RowColCoordinate.Col)
            If Me.OneOfTheParentValuesIsRolledUp(MessagingSystem) Then
                .Append(vbCrLf & "Cell represents a Roll up of possible multiple values")
            Else
                If Value IsNot Nothing Then
                    .Append(vbCrLf & "Stored value (" & Value.GetType.ToString & "): " & Value.ToString)
                Else
                    .Append(vbCrLf & "Stored value: Nothing")
                End If
                ' Uses the same text builder as painting, so the shown text matches what is on
                ' screen.
                .Append(vbCrLf & "Display value: " & TextualValueDisplayedInCell_Create(MessagingSystem, False))
                .Append(vbCrLf & "Role code: " & DescrizioneRuoloCella())


                .Append(vbCrLf & "Content type: " & CellValueTypeToString())
                If ThisValueIsRolledUp() Then
                    .Append(vbCrLf & "Cell is collapsed: Yes")
                Else
                    .Append(vbCrLf & "Cell is collapsed: No")
                End If

                If Not ReportFieldStratificanteTotale Is Nothing Then
                    .Append(vbCrLf & "Total with respect to: " & ReportFieldStratificanteTotale.UserName)
                End If
            End If

            If Not ReportField Is Nothing Then
                .Append(vbCrLf & "Field object " & ReportField.UserName & ", Report header:" & ReportField.HeaderName)
                ' Notes that a Metro meter hides the text, in line with the empty text
                ' TextualValueDisplayedInCell_Create returns in that case.
                If Not MeterImg Is Nothing AndAlso ReportField.ImageMeter.MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Metro Then
                    .Append(vbCrLf & "Value display is disabled by current Meter layout")
                End If

                ' Measure and grid function fields add their function names, and plain dimensions
                ' add nothing. Other field types show a message box, and the text is still
                ' returned.
                Select Case ReportField.TipoReportField
                    Case PublicEnumerations.TipoReportField.Measure
                        With CType(ReportField, ReportFieldMeasure)
                            If .FunctionForAggregation_PredefiniedOrUserDefined Is Nothing Then
                            Else
                                Finestra.Append(vbCrLf & "Aggregate function: " & .FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation)

                                For Each TotalForMeasure As TotalForMeasure In .TotalForMeasures.OrderedSequence
                                    If Not Me.TotalForMeasure Is Nothing Then
                                        Finestra.Append(vbCrLf & "Total aggregate function: " & Me.TotalForMeasure.FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation)
                                        Finestra.Append(vbCrLf & "User label: " & Me.TotalForMeasure.TotalReportLabel_Measure)
                                    End If
                                Next
                            End If
                        End With
                    Case PublicEnumerations.TipoReportField.StratificatoreGrid
                        With CType(ReportField, ReportFieldGridFunction)
                            If .FunctionForGrid Is Nothing Then
                            Else
                                Finestra.Append(vbCrLf & "Grid function: " & .FunctionForGrid.UserName_FunctionForGrid)
                                For Each TotalForGridFunction As TotalForGridFunction In .TotalForGridFunctions.OrderedSequence
                                    If Not Me.TotalForGridFunction Is Nothing Then
                                        Finestra.Append(vbCrLf & "Total function: " & Me.TotalForGridFunction.FunctionForGrid.UserName_FunctionForGrid)
                                        Finestra.Append(vbCrLf & "User label: " & Me.TotalForGridFunction.TotalReportLabel_GridFunction)
                                    End If
                                Next
                            End If

                        End With
                    Case PublicEnumerations.TipoReportField.Dimension
                    Case PublicEnumerations.TipoReportField.DimensionCustomGrouping, PublicEnumerations.TipoReportField.Expression
                        MsgBox("Unexpected event")
                    Case Else
                        MsgBox("Unexpected event")
                End Select


            Else
                .Append(vbCrLf & "Field object: Nothing")
            End If
            ' Only the data-cell block identifiers are listed, by KeyName, not the total or header
            ' ones.
            If Not BlockIdentifierRiga Is Nothing Then
                .Append(vbCrLf & "Row block: " & BlockIdentifierRiga.KeyName)
            Else
                .Append(vbCrLf & "Row block: Nothing")
            End If
            If Not BlockIdentifierColonna Is Nothing Then
                .Append(vbCrLf & "Column block: " & BlockIdentifierColonna.KeyName)
            Else
                .Append(vbCrLf & "Column block: Nothing")
            End If
            .Append(vbCrLf & "Alternating H/V: " & AlternatingHorizontal & "/" & AlternatingVertical)
            ' RettangoloCella is Empty before layout, so the position and size then read as zeros.
            .Append(vbCrLf & "Position: " & Me.RettangoloCella.X & ", " & Me.RettangoloCella.Y & " Size:" & Me.RettangoloCella.Width & ", " & RettangoloCella.Height)

        End With
        Return Finestra
    End Function

    ''' <summary>
    ''' Maps CellRole to its name for CreaCellInformation. Spacing roles get short phrases, and any
    ''' role not listed gives Unexpected role.
    ''' </summary>
    Public Function DescrizioneRuoloCella() As String
        Select Case CellRole
            Case PublicEnumerations.CellRole.CellHeadersVerticalSections
                Return "CellHeadersVerticalSections"
            Case PublicEnumerations.CellRole.CellHeadersHorizontalSections
                Return "CellHeadersHorizontalSections"
            Case PublicEnumerations.CellRole.CellHeaderRowDimension
                Return "CellHeaderRowDimension"
            Case PublicEnumerations.CellRole.CellHeaderColumnDimension
                Return "CellHeaderColumnDimension"
            Case PublicEnumerations.CellRole.CellHeaderRowDimensionForCross
                Return "CellHeaderRowDimensionForCross"
            Case PublicEnumerations.CellRole.CellHeaderColumnDimensionForCross
                Return "CellHeaderColumnDimensionForCross"
            Case PublicEnumerations.CellRole.CellHeaderRowMeasure
                Return "CellHeaderRowMeasure"
            Case PublicEnumerations.CellRole.CellHeaderColumnMeasure
                Return "CellHeaderColumnMeasure"
            Case PublicEnumerations.CellRole.CellRowHeaderCrossMeasure
                Return "CellRowHeaderCrossMeasure"
            Case PublicEnumerations.CellRole.CellColumnHeaderCrossMeasure
                Return "CellColumnHeaderCrossMeasure"
            Case PublicEnumerations.CellRole.CellHeaderColumnFunctionForGrid
                Return "CellHeaderColumnFunctionForGrid"
            Case PublicEnumerations.CellRole.CellHeaderRowFunctionForGrid
                Return "CellHeaderRowFunctionForGrid"
            Case PublicEnumerations.CellRole.CellColumnHeaderCrossFunctionForGrid
                Return "CellColumnHeaderCrossFunctionForGrid"
            Case PublicEnumerations.CellRole.CellRowHeaderCrossFunctionForGrid
                Return "CellRowHeaderCrossFunctionForGrid"
            Case PublicEnumerations.CellRole.CellRowDimension
                Return "CellRowDimension"
            Case PublicEnumerations.CellRole.CellColumnDimension
                Return "CellColumnDimension"
            Case PublicEnumerations.CellRole.ColumnCrossHeaderValuesFromRowDimension
                Return "ColumnCrossHeaderValuesFromRowDimension"
            Case PublicEnumerations.CellRole.RowCrossHeaderValuesFromColumnDimension
                Return "RowCrossHeaderValuesFromColumnDimension"
            Case PublicEnumerations.CellRole.CellRowMeasure
                Return "CellRowMeasure"
            Case PublicEnumerations.CellRole.CellColumnMeasure
                Return "CellColumnMeasure"
            Case PublicEnumerations.CellRole.CellCrossMeasure
                Return "CellCrossMeasure"
            Case PublicEnumerations.CellRole.CellColumnFunctionForGrid
                Return "CellColumnFunctionForGrid"
            Case PublicEnumerations.CellRole.CellRowFunctionForGrid
                Return "CellRowFunctionForGrid"
            Case PublicEnumerations.CellRole.CellCrossFunctionForGrid
                Return "CellCrossFunctionForGrid"

            Case PublicEnumerations.CellRole.CellRowTotal
                Return "CellRowTotal"
            Case PublicEnumerations.CellRole.CellRowTotalForCross
                Return "CellRowTotalForCross"
            Case PublicEnumerations.CellRole.CellColumnTotal
                Return "CellColumnTotal"
            Case PublicEnumerations.CellRole.CellColumnTotalForCross
                Return "CellColumnTotalForCross"
            Case PublicEnumerations.CellRole.CellTotalCross
                Return "CellTotalCross"

            Case PublicEnumerations.CellRole.CellLabelRowTotal
                Return "CellLabelRowTotal"
            Case PublicEnumerations.CellRole.CellLabelRowTotalForCross
                Return "CellLabelRowTotalForCross"
            Case PublicEnumerations.CellRole.CellLabelColumnTotal
                Return "CellLabelColumnTotal"
            Case PublicEnumerations.CellRole.CellLabelColumnTotalForCross
                Return "CellLabelColumnTotalForCross"

            Case PublicEnumerations.CellRole.ColumnSpacingFieldHeader
                Return "Column Spacing field header"

            Case PublicEnumerations.CellRole.RowSpacingFieldHeader
                Return "Row spacing field header"

            Case PublicEnumerations.CellRole.RowSpace
                Return "row space"
            Case PublicEnumerations.CellRole.ColSpace
                Return "col space"
            Case Else
                Return "Unexpected role"

        End Select
    End Function

    ''' <summary>
    ''' Maps CellValueType to a readable label for CreaCellInformation. Types not listed, such as
    ''' the header fusion and section types, give Unexpected type.
    ''' </summary>
    Public Function CellValueTypeToString() As String
        Select Case CellValueType
            Case PublicEnumerations.CellValueType.DatoDiDimensione
                Return "Dimension value"
            Case PublicEnumerations.CellValueType.DatoDiSezione
                Return "Section Header Value"
            Case PublicEnumerations.CellValueType.DatoDiMeasure
                Return "Measure value"
            Case PublicEnumerations.CellValueType.DatoDiGridFunction
                Return "Grid Function Value"
            Case PublicEnumerations.CellValueType.DatoDiMeasureTotal
                Return "Measure total"
            Case PublicEnumerations.CellValueType.DatoDiGridFunctionTotal
                Return "Grid Function Total"
            Case PublicEnumerations.CellValueType.TotalLabelsOnMeasure
                Return "Label measure total"
            Case PublicEnumerations.CellValueType.TotalLabelsOnGridFunction
                Return "Label grid function total"
            Case PublicEnumerations.CellValueType.ReportFieldHeader
                Return "Report Field Header"
            Case PublicEnumerations.CellValueType.BlankWithNoText
                Return "Spacing"
            Case PublicEnumerations.CellValueType.NullValue
                Return "Null value"
            Case PublicEnumerations.CellValueType.NoRecord
                Return "No record"
            Case PublicEnumerations.CellValueType.NothingValue
                Return "Nothing value"
            Case PublicEnumerations.CellValueType.NotSet
                Return "Not set"
            Case PublicEnumerations.CellValueType.InfinityOrNaN
                Return "Infinity or NaN"
            Case PublicEnumerations.CellValueType.RolledUp
                Return "Set of values (of a Rolled up dimension)"
            Case PublicEnumerations.CellValueType.NotApplicable
                Return "Not applicable (Total computed w.r.t. to another dimension)"
            Case PublicEnumerations.CellValueType.NoMatchingField
                Return "No matching field for grid function"
            Case Else
                Return "Unexpected type"

        End Select

    End Function


    ''' <summary>
    ''' Computes this cell's content size and grows its grid column and row to fit, as one step of a
    ''' refit over many cells. LarghezzaMax and AltezzaMax are only ever raised here; the Fixed
    ''' modes read them to derive the content size. The width is handled before the height because
    ''' the wrapped height depends on the width. MeterImg is rebuilt first because NecessaryWidth
    ''' and NecessaryHeight read it.
    ''' </summary>
    Public Sub ContributoCellaAlRefit_RowAndColumnMeasure(ByVal MessagingSystem As AppBasics.MessagingSystem, _
                                                          ByVal WidthProcessing As PublicEnumerations.WidthProcessing, _
                                                          ByVal HeightProcessing As PublicEnumerations.HeightProcessing)

        'Ho messo Width e Height indipendenti per poter gestire accapo.
        MeterImg = Nothing

        ' A meter image is made only when the field shows a meter for this kind of cell and Value
        ' is numeric, passing the value, ValoreMin, ValoreMax, the symbol count limits and
        ' TipoTroncamentoMeter to MakeMeterImg.
        If CellaVisualizzaMeter() AndAlso Not Value Is Nothing AndAlso IsNumeric(Value) Then
            With ReportField.ImageMeter
                MeterImg = .ImagePropertiesSymbolImage.MakeMeterImg(MessagingSystem, _
                                                                    CDbl(Value), _
                                                                    .ValoreMin, _
                                                                    .ValoreMax, _
                                                                    .MinNumSymbols, _
                                                                    .MaxNumSymbols, _
                                                                    .TipoTroncamentoMeter)

            End With
        End If
        ' A column flagged NeedsRemeasure is always measured, whatever mode the caller asked for.
        If ColonnaGrid.NeedsRemeasure Then
            WidthProcessing = PublicEnumerations.WidthProcessing.Expandable
        End If
        Select Case WidthProcessing
            Case PublicEnumerations.WidthProcessing.Fixed
                ' Fixed keeps the column width and derives the content width from it. A
                ' LarghezzaMax of 100, with a 1 px border and 3 px padding on each side, leaves
                ' 100 - 1 - 1 - 3 - 3 = 92.
                SizeEditabileUser.Width = ColonnaGrid().LarghezzaMax - DrawStyleUsato.CellBorderSize - DrawStyleUsato.CellBorderSize - DrawStyleUsato.CellPaddingLeft - DrawStyleUsato.CellPaddingRight
            Case PublicEnumerations.WidthProcessing.Expandable
                ' Expandable measures the content, adds borders and padding, and caps the total 10
                ' px below the page width between margins. An 80 px text with the same style gives
                ' 88, and the column grows only if 88 exceeds its LarghezzaMax.
                SizeEditabileUser.Width = NecessaryWidth(MessagingSystem)
                Dim Larghezza As Integer = Math.Min(DrawStyleUsato.CellBorderSize + DrawStyleUsato.CellPaddingLeft + SizeEditabileUser.Width + DrawStyleUsato.CellPaddingRight + DrawStyleUsato.CellBorderSize, _
                                                    ReportGridVisual.ReportDocument.ReportPageSettings.SizeAreaTraMargini.Width - 10)
                If Larghezza > ColonnaGrid().LarghezzaMax Then ColonnaGrid().LarghezzaMax = Larghezza
            ' Restrictive does no measuring. It adds borders and padding to the width an earlier
            ' pass left in SizeEditabileUser and grows the column the same way.
            Case PublicEnumerations.WidthProcessing.Restrictive
                Dim Larghezza As Integer = Math.Min(DrawStyleUsato.CellBorderSize + DrawStyleUsato.CellPaddingLeft + SizeEditabileUser.Width + DrawStyleUsato.CellPaddingRight + DrawStyleUsato.CellBorderSize, _
                                                    ReportGridVisual.ReportDocument.ReportPageSettings.SizeAreaTraMargini.Width - 10)
                If Larghezza > ColonnaGrid().LarghezzaMax Then ColonnaGrid().LarghezzaMax = Larghezza
            Case Else
                Throw New Exception("Unexpected event")
        End Select

        ' Height is always measured when the row needs it or when columns resize in the _3_Auto
        ' mode.
        If RigaGrid.NeedsRemeasure OrElse (ReportGridVisual.AzioneSuResizeColonne = PublicEnumerations.AzioneSuResizeColonne._3_Auto) Then
            HeightProcessing = PublicEnumerations.HeightProcessing.Expandable
        End If

        Select Case HeightProcessing
            ' Fixed derives the content height from the row. In the _2_Word_Wrap mode it still
            ' measures the wrapped text at the width just set and grows the row when the text
            ' needs more height.
            Case PublicEnumerations.HeightProcessing.Fixed
                SizeEditabileUser.Height = RigaGrid().AltezzaMax - DrawStyleUsato.CellBorderSize - DrawStyleUsato.CellBorderSize - DrawStyleUsato.CellPaddingTop - DrawStyleUsato.CellPaddingBottom
                If ReportGridVisual.AzioneSuResizeColonne = PublicEnumerations.AzioneSuResizeColonne._2_Word_Wrap Then
                    Dim AltezzaNecessaria As Integer = NecessaryHeight(MessagingSystem)
                    If SizeEditabileUser.Height < AltezzaNecessaria Then
                        SizeEditabileUser.Height = AltezzaNecessaria
                    End If
                    Dim Altezza As Integer = DrawStyleUsato.CellBorderSize + _
                                             DrawStyleUsato.CellPaddingTop + _
                                             SizeEditabileUser.Height + _
                                             DrawStyleUsato.CellPaddingBottom + _
                                             DrawStyleUsato.CellBorderSize

                    If RigaGrid.AltezzaMax < Altezza Then RigaGrid.AltezzaMax = Altezza
                End If

            ' Expandable measures the wrapped height at SizeEditabileUser.Width and grows the row
            ' to content plus padding and borders. Unlike the width, the height has no page cap.
            Case PublicEnumerations.HeightProcessing.Expandable
                Dim NewAltezzaNecessaria As Integer
                NewAltezzaNecessaria = NecessaryHeight(MessagingSystem)
                SizeEditabileUser.Height = NewAltezzaNecessaria
                Dim Altezza As Integer = DrawStyleUsato.CellBorderSize + _
                                         DrawStyleUsato.CellPaddingTop + _
                                         SizeEditabileUser.Height + _
                                         DrawStyleUsato.CellPaddingBottom + _
                                         DrawStyleUsato.CellBorderSize
                If RigaGrid.AltezzaMax < Altezza Then RigaGrid.AltezzaMax = Altezza
            ' Restrictive reuses the height from an earlier pass and only grows the row.
            Case PublicEnumerations.HeightProcessing.Restrictive
                Dim Altezza As Integer = DrawStyleUsato.CellBorderSize + _
                DrawStyleUsato.CellPaddingTop + _
                SizeEditabileUser.Height + _
                DrawStyleUsato.CellPaddingBottom + _
                DrawStyleUsato.CellBorderSize
                If RigaGrid.AltezzaMax < Altezza Then RigaGrid.AltezzaMax = Altezza

        End Select


    End Sub

    ''' <summary>
    ''' Copies the final row height and column width back into the block identifiers after sizing
    ''' has settled, and for title cells into the field as well. The position role decides which
    ''' identifiers receive which dimension. The LabelHorizontalTotal and LabelVerticalTotal roles
    ''' and NotAMember store nothing, and an unexpected role is reported through MessagingSystem.
    ''' </summary>
    Public Sub StoreRowAndColumnSizesInBlockIdentifiers(ByVal MessagingSystem As AppBasics.MessagingSystem)
        Select Case PositionRoleDaCellRole_Compute(MessagingSystem)
            Case PublicEnumerations.PositionRole.RowCell
                If Not BlockIdentifierRiga Is Nothing Then BlockIdentifierRiga.Altezza_BlockIdentifierRiga = RigaGrid.AltezzaMax
            Case PublicEnumerations.PositionRole.ColumnCell
                If Not BlockIdentifierColonna Is Nothing Then BlockIdentifierColonna.Larghezza_BlockIdentifierColonna = ColonnaGrid.LarghezzaMax
            Case PublicEnumerations.PositionRole.MeasureOnTwoAxes
                If Not BlockIdentifierRiga Is Nothing Then BlockIdentifierRiga.Altezza_BlockIdentifierRiga = RigaGrid.AltezzaMax
                If Not BlockIdentifierColonna Is Nothing Then BlockIdentifierColonna.Larghezza_BlockIdentifierColonna = ColonnaGrid.LarghezzaMax

            Case PublicEnumerations.PositionRole.TotalLabelOnRowCell
                If Not BlockIdentifierPerTotaleRiga Is Nothing Then BlockIdentifierPerTotaleRiga.Altezza_BlockIdentifierRiga = RigaGrid.AltezzaMax
            Case PublicEnumerations.PositionRole.TotalLabelOnColumnCell
                If Not BlockIdentifierPerTotaleColonna Is Nothing Then BlockIdentifierPerTotaleColonna.Larghezza_BlockIdentifierColonna = ColonnaGrid.LarghezzaMax
            Case PublicEnumerations.PositionRole.TotalLabelOnTwoAxes
                If Not BlockIdentifierPerTotaleRiga Is Nothing Then BlockIdentifierPerTotaleRiga.Altezza_BlockIdentifierRiga = RigaGrid.AltezzaMax
                If Not BlockIdentifierPerTotaleColonna Is Nothing Then BlockIdentifierPerTotaleColonna.Larghezza_BlockIdentifierColonna = ColonnaGrid.LarghezzaMax

            ' Title cells also record the column width or row height on the field itself.
            Case PublicEnumerations.PositionRole.TitleHorizontalColumnCell
                If Not ReportField Is Nothing Then ReportField.Width_ReportFieldColumn = ColonnaGrid.LarghezzaMax
                If Not BlockIdentifierRigaHeader Is Nothing Then BlockIdentifierRigaHeader.Altezza_BlockIdentifierRiga = RigaGrid.AltezzaMax
            Case PublicEnumerations.PositionRole.TitleVerticalRowCell
                If Not ReportField Is Nothing Then ReportField.Height_ReportFieldRow = RigaGrid.AltezzaMax
                If Not BlockIdentifierColonnaHeader Is Nothing Then BlockIdentifierColonnaHeader.Larghezza_BlockIdentifierColonna = ColonnaGrid.LarghezzaMax
            Case PublicEnumerations.PositionRole.TitleSectionVert
                If Not ReportField Is Nothing Then ReportField.Width_ReportFieldColumn = ColonnaGrid.LarghezzaMax
                If Not BlockIdentifierRigaHeaderSectionVert Is Nothing Then BlockIdentifierRigaHeaderSectionVert.Altezza_BlockIdentifierRiga = RigaGrid.AltezzaMax
            Case PublicEnumerations.PositionRole.TitleSectionHoriz
                If Not ReportField Is Nothing Then ReportField.Height_ReportFieldRow = RigaGrid.AltezzaMax
                If Not BlockIdentifierColonnaHeaderSectionHoriz Is Nothing Then BlockIdentifierColonnaHeaderSectionHoriz.Larghezza_BlockIdentifierColonna = ColonnaGrid.LarghezzaMax
            Case PublicEnumerations.PositionRole.RowSpacing
                If Not BlockIdentifierRiga_Spacing Is Nothing Then BlockIdentifierRiga_Spacing.RowBlockSpacing = RigaGrid.AltezzaMax
            Case PublicEnumerations.PositionRole.ColSpacing
                If Not BlockIdentifierColonna_Spacing Is Nothing Then BlockIdentifierColonna_Spacing.ColBlockSpacing = ColonnaGrid.LarghezzaMax
            Case PublicEnumerations.PositionRole.LabelHorizontalTotalOnRowCell, _
                 PublicEnumerations.PositionRole.LabelVerticalTotalOnColumnCell, _
                 PublicEnumerations.PositionRole.LabelHorizontalTotalOnTwoAxes

            Case PublicEnumerations.PositionRole.NotAMember
            Case Else
                MessagingSystem.StoreMultilineErrorText("Unexpected event: PositionRole Not Set")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the content width without padding or borders. A meter beside the text adds the
    ''' widths, while a meter above or below takes the larger of the two. A 40 px text with a 30 px
    ''' side meter needs 70 px, but only 40 px with the meter below. The alarm image combines with
    ''' that result by the same rule, OverMetro uses the image width alone, and a layout drawn
    ''' centred over the contents takes the larger of the two. MeterLayout and
    ''' AlertImageLayout are set here as a side effect.
    ''' </summary>
    Public Function NecessaryWidth(ByVal MessagingSystem As AppBasics.MessagingSystem) As Integer
        ' No meter image means no meter layout, whatever the field is configured for.
        If MeterImg Is Nothing Then
            MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None 'Non esiste MeterImg e come MeterLayout è stata scelta metro o non c'è l'img 
        Else
            MeterLayout = ReportField.ImageMeter.MeterLayout
        End If

        Dim MeterLayoutWidth As Integer

        ' A Metro meter replaces the text, so only the image width counts and no text is measured.
        If MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Metro Then
            MeterLayoutWidth = MeterImg.Width
        Else

            Dim Graphics As System.Drawing.Graphics = ReportGridVisual.ReportDocument.GraphicsForMeasurement
            ' Measures the same text that is painted, so alarm text, symbols and formats all count
            ' toward the width.
            Dim TextualValue As String = TextualValueDisplayedInCell_Create(MessagingSystem, False)
            Dim StringFont As Font = DrawStyleUsato.Font

            Dim Width As Integer
            Dim NewSizeF As SizeF
            ' Measuring from a point gives the unwrapped width of the text in the style's font and
            ' string format.
            NewSizeF = Graphics.MeasureString(TextualValue, StringFont, New PointF(0.0F, 0.0F), DrawStyleUsato.StringFormat)

            ' Rounded up so the text is not clipped: 40.2 becomes 41.
            Width = Math.Ceiling(NewSizeF.Width)

            If MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None Then
                MeterLayoutWidth = Width
            ElseIf MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_VDx OrElse MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_VSx Then
                MeterLayoutWidth = Width + MeterImg.Width
            ElseIf MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Up OrElse MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Down Then
                MeterLayoutWidth = Math.Max(Width, MeterImg.Width)
            End If

        End If

        ' An alarm contributes to the width only when it has a resampled work image.
        If AlarmInReportGridAttivo Is Nothing OrElse AlarmInReportGridAttivo.WorkImgPossibyResampled Is Nothing Then
            AlertImageLayout = PublicEnumerations.AlertImageLayout.AlertImageLayout_None
        Else
            AlertImageLayout = AlarmInReportGridAttivo.AlarmEffect.AlertImageLayout
        End If

        Dim AlarmLayoutWidth As Integer

        If AlertImageLayout = PublicEnumerations.AlertImageLayout.AlertImageLayout_None Then
            AlarmLayoutWidth = MeterLayoutWidth

        ElseIf AlertImageLayout = PublicEnumerations.AlertImageLayout.OverMetro Then
            AlarmLayoutWidth = AlarmInReportGridAttivo.AlarmEffect.ImageProperties.SizeImmagineRidimensionata.Width

        ElseIf AlertImageLayout = PublicEnumerations.AlertImageLayout.Hsx OrElse AlertImageLayout = PublicEnumerations.AlertImageLayout.Hdx Then
            AlarmLayoutWidth = MeterLayoutWidth + AlarmInReportGridAttivo.AlarmEffect.ImageProperties.SizeImmagineRidimensionata.Width
        ElseIf AlertImageLayout = PublicEnumerations.AlertImageLayout.Down OrElse AlertImageLayout = PublicEnumerations.AlertImageLayout.Up Then
            AlarmLayoutWidth = Math.Max(MeterLayoutWidth, AlarmInReportGridAttivo.AlarmEffect.ImageProperties.SizeImmagineRidimensionata.Width)
        Else ' the layouts drawn centred over the contents
            ' The centred layouts use the work image's own width, while Hsx, Hdx, Up, Down and
            ' OverMetro use the resized image size from the effect's ImageProperties.
            AlarmLayoutWidth = Math.Max(MeterLayoutWidth, AlarmInReportGridAttivo.WorkImgPossibyResampled.Width)
        End If

        Return AlarmLayoutWidth

    End Function

    ''' <summary>
    ''' Returns the content height without padding or borders, measuring the text wrapped at
    ''' SizeEditabileUser.Width, so the width must be set first. A meter above or below adds its
    ''' height, and one beside takes the larger of the two; a 14 px text with a 10 px meter below
    ''' needs 24 px. The alarm image then adds its height for Up and Down, stands alone for
    ''' OverMetro, and otherwise takes the larger of the two. Sets MeterLayout and AlertImageLayout
    ''' as a side effect.
    ''' </summary>
    Public Function NecessaryHeight(ByVal MessagingSystem As AppBasics.MessagingSystem) As Integer

        If MeterImg Is Nothing Then
            MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None 'Non esiste MeterImg e come MeterLayout è stata scelta metro o non c'è l'img 
        Else
            MeterLayout = ReportField.ImageMeter.MeterLayout
        End If
        Dim MeterLayoutHeight As Integer

        If MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Metro Then
            MeterLayoutHeight = MeterImg.Height
        Else

            Dim Graphics As System.Drawing.Graphics = ReportGridVisual.ReportDocument.GraphicsForMeasurement
            Dim TextualValue As String = TextualValueDisplayedInCell_Create(MessagingSystem, False)
            Dim StringFont As Font = DrawStyleUsato.Font
            Dim NewSizeF As SizeF
            Dim Heigth As Integer
            ' The width argument wraps the text, so longer values grow in height rather than in
            ' width.
            NewSizeF = Graphics.MeasureString(TextualValue, StringFont, SizeEditabileUser.Width, DrawStyleUsato.StringFormat)

            Heigth = Math.Ceiling(NewSizeF.Height)

            If MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None Then
                MeterLayoutHeight = Heigth
            ElseIf MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Down OrElse MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Up Then
                MeterLayoutHeight = Heigth + MeterImg.Height
            ElseIf MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_VDx OrElse MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_VSx Then
                MeterLayoutHeight = Math.Max(Heigth, MeterImg.Height)
            Else
                ' A layout not handled is reported and leaves the meter height at 0.
                MessagingSystem.StoreMultilineErrorText("Unexpected MeterLayout")
            End If
        End If

        If AlarmInReportGridAttivo Is Nothing OrElse AlarmInReportGridAttivo.WorkImgPossibyResampled Is Nothing Then
            AlertImageLayout = PublicEnumerations.AlertImageLayout.AlertImageLayout_None
        Else
            AlertImageLayout = AlarmInReportGridAttivo.AlarmEffect.AlertImageLayout
        End If
        Dim AlarmLayoutHeight As Integer

        If AlertImageLayout = PublicEnumerations.AlertImageLayout.OverMetro Then
            AlarmLayoutHeight = AlarmInReportGridAttivo.AlarmEffect.ImageProperties.SizeImmagineRidimensionata.Height

        ElseIf AlertImageLayout = PublicEnumerations.AlertImageLayout.AlertImageLayout_None Then
            AlarmLayoutHeight = MeterLayoutHeight
        ElseIf AlertImageLayout = PublicEnumerations.AlertImageLayout.Down OrElse AlertImageLayout = PublicEnumerations.AlertImageLayout.Up Then
            ' Up and Down stack the alarm image with the contents: with 24 px contents and a 16 px
            ' image that makes 40 px. Beside or centred, the result stays 24 px.
            AlarmLayoutHeight = MeterLayoutHeight + AlarmInReportGridAttivo.WorkImgPossibyResampled.Height
        Else ' Hsx, Hdx and the layouts drawn centred over the contents
            AlarmLayoutHeight = Math.Max(MeterLayoutHeight, AlarmInReportGridAttivo.WorkImgPossibyResampled.Height)
        End If

        Return AlarmLayoutHeight

    End Function


    ''' <summary>
    ''' Paints the cell in order: background, border, then meter and text, then the alarm image. The
    ''' cell rectangle is built from ContentsContainer and the current style, so ImpostaStile and
    ''' layout must have run. The meter image comes from the latest refit.
    ''' </summary>
    Public Sub DisegnaCell(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Graphics As System.Drawing.Graphics)

        ' Padding and half the border are added on the left and top, and the full border to the
        ' size, so the border straddles the edge. With X 50, left padding 2 and border 3, X
        ' becomes 50 - 2 - 1 = 47, and a width of 100 with 2 px padding on each side becomes 107.
        Dim RettangoloCella As New Rectangle( _
                   ContentsContainer.X - DrawStyleUsato.CellPaddingLeft - DrawStyleUsato.CellBorderSize \ 2, _
                   ContentsContainer.Y - DrawStyleUsato.CellPaddingTop - DrawStyleUsato.CellBorderSize \ 2, _
                   ContentsContainer.Width + DrawStyleUsato.CellPaddingLeft + DrawStyleUsato.CellPaddingRight + DrawStyleUsato.CellBorderSize, _
                   ContentsContainer.Height + DrawStyleUsato.CellPaddingTop + DrawStyleUsato.CellPaddingBottom + DrawStyleUsato.CellBorderSize)

        ' The background is filled before the border, so the border is drawn over it.
        If DrawStyleUsato.ShowBackColor Then
            Graphics.FillRectangle(DrawStyleUsato.Brush_BackColor, RettangoloCella)
        End If
        ' A zero border draws nothing. Groove and Ridge draw 3D edges of the border size in the
        ' border color.
        If DrawStyleUsato.CellBorderSize > 0 Then
            Select Case DrawStyleUsato.TypeOfCellBorder
                Case PublicEnumerations.TypeOfCellBorder.Rectangular
                    Graphics.DrawRectangle(DrawStyleUsato.Pen_BorderColor, RettangoloCella.X, RettangoloCella.Y, RettangoloCella.Width, RettangoloCella.Height)


                Case PublicEnumerations.TypeOfCellBorder.Groove
                    Procedures_Controls3DEffects.Draw3DRectGroove(Graphics, RettangoloCella, DrawStyleUsato.CellBorderSize, DrawStyleUsato.BorderColor)

                Case PublicEnumerations.TypeOfCellBorder.Ridge
                    Procedures_Controls3DEffects.Draw3DRectRidge(Graphics, RettangoloCella, DrawStyleUsato.CellBorderSize, DrawStyleUsato.BorderColor)
            End Select

        End If

        ' Layouts are recomputed here, so painting does not depend on a measurement call having
        ' set them.
        If MeterImg Is Nothing Then
            MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None 'Non esiste MeterImg e come MeterLayout è stata scelta metro o non c'è l'img 
        Else
            MeterLayout = ReportField.ImageMeter.MeterLayout
        End If

        If AlarmInReportGridAttivo Is Nothing OrElse AlarmInReportGridAttivo.WorkImgPossibyResampled Is Nothing Then
            AlertImageLayout = PublicEnumerations.AlertImageLayout.AlertImageLayout_None
        Else
            AlertImageLayout = AlarmInReportGridAttivo.AlarmEffect.AlertImageLayout
        End If

        Dim XAllarme, YAllarme As Integer
        Dim RettangoloW As Rectangle

        ' The alarm position and the area left for the contents are computed first, and that area
        ' is then handed on to place the meter and the text.
        ComputeAlarmAndContentPositions(ContentsContainer, XAllarme, YAllarme, RettangoloW)

        Dim XIC, YIC As Integer 'X InterneContents Y InterneContents
        Dim RettangoloT As Rectangle

        ComputeMeterAndTextPositions(MessagingSystem, RettangoloW, XIC, YIC, RettangoloT)

        ' With OverMetro neither the meter nor the text is painted.
        If AlertImageLayout <> PublicEnumerations.AlertImageLayout.OverMetro Then

            ' Meter and text are drawn independently: None draws text only, Metro draws the image
            ' only, and the side and stacked layouts draw both.
            If MeterLayout <> PublicEnumerations.MeterLayout.MeterLayout_None Then
                Graphics.DrawImage(MeterImg, New Point(XIC, YIC))
            End If
            If MeterLayout <> PublicEnumerations.MeterLayout.MeterLayout_Metro Then
                Graphics.DrawString(TextualValueDisplayedInCell_Create(MessagingSystem, False), DrawStyleUsato.Font, DrawStyleUsato.Brush_Forecolor, RettangoloT, DrawStyleUsato.StringFormat)
                'Stampa della stringa
            End If
        End If

        ' Drawn whenever an alarm image layout applies, at the position computed above.
        If AlertImageLayout <> PublicEnumerations.AlertImageLayout.AlertImageLayout_None Then
            Graphics.DrawImage(AlarmInReportGridAttivo.WorkImgPossibyResampled, New Point(XAllarme, YAllarme)) 'disegna l'alarm sullo sfondo
        End If

    End Sub


    ''' <summary>
    ''' Appends this cell as an HTML td to the web document, with contents and alarm markup, span
    ''' attributes, drill-down actions, the style class and an explicit pixel size.
    ''' ContentsContainerCellaOFusione is the content rectangle of either the cell or the whole
    ''' merge, so a merged cell gets the merged size.
    ''' </summary>
    Public Sub PublishCell_TD(ByVal MessagingSystem As AppBasics.MessagingSystem, _
                              ByVal WebDocument As WebDocument, _
                              ByVal ContentsContainerCellaOFusione As Rectangle, _
                              ByVal EnableDrillDownFunctionality As Boolean, _
                              ByVal RowSpan As Integer, _
                              ByVal ColSpan As Integer)


        ' Set here because ComputeContents and ComputeAlertAndContents read these fields and must
        ' see this cell's current state.
        If MeterImg Is Nothing Then
            MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None 'Non esiste MeterImg e come MeterLayout è stata scelta metro o non c'è l'img 
        Else
            MeterLayout = ReportField.ImageMeter.MeterLayout
        End If

        If AlarmInReportGridAttivo Is Nothing OrElse AlarmInReportGridAttivo.WorkImgPossibyResampled Is Nothing Then
            AlertImageLayout = PublicEnumerations.AlertImageLayout.AlertImageLayout_None
        Else
            AlertImageLayout = AlarmInReportGridAttivo.AlarmEffect.AlertImageLayout
        End If

        ' Order matters: the alarm markup wraps the contents markup.
        Dim C, A As String
        C = ComputeContents(MessagingSystem, WebDocument)
        A = ComputeAlertAndContents(C, WebDocument)

        Dim RettangoloCella As Rectangle

        Dim RowSpanString, ColSpanString, Spanstring As String
        RowSpanString = String.Empty
        ColSpanString = String.Empty

        Spanstring = String.Empty
        ' Span attributes are written only for values above 1; RowSpan 2 with ColSpan 1 adds only
        ' a rowspan attribute with value 2.
        If RowSpan > 1 Then RowSpanString = " rowspan=" & Chr(34) & RowSpan & Chr(34)
        If ColSpan > 1 Then ColSpanString = " colspan=" & Chr(34) & ColSpan & Chr(34)

        Spanstring &= RowSpanString & ColSpanString

        Dim StringaAction As String = Nothing

        ' Drill-down actions are computed only for dimension fields, and only when the caller
        ' enables them.
        If EnableDrillDownFunctionality AndAlso Not ReportField Is Nothing AndAlso ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
            StringaAction = ComputeActionsString(MessagingSystem)
        End If

        ' When there are actions, the td also gets an id made of the grid key, row and column
        ' separated by commas, and an ac attribute with the action codes. ComputeActionsString
        ' returns Nothing when there are none, and both attributes are then left out.
        If Not String.IsNullOrEmpty(StringaAction) Then
            WebDocument.sbCodeWebDocument.Append(vbCrLf & "  <td " & Spanstring & " id=" & Chr(34) & ReportGridVisual.KeyName_ObjectInReportDocument & "," & RowColCoordinate.Row & "," & RowColCoordinate.Col & Chr(34) & " class=" & Chr(34) & DrawStyleUsato.NameStyleComplete & Chr(34) & " ac=" & Chr(34) & StringaAction & Chr(34))
        Else
            WebDocument.sbCodeWebDocument.Append(vbCrLf & "  <td " & Spanstring & " class=" & Chr(34) & DrawStyleUsato.NameStyleComplete & Chr(34))
        End If
        ' The pixel size comes from the style's conversion of the given content rectangle.
        RettangoloCella = DrawStyleUsato.RettangoloTD_DaContentsContainer(ContentsContainerCellaOFusione)

        WebDocument.sbCodeWebDocument.Append(" style=" & Chr(34) & "width:" & RettangoloCella.Width & "px;height:" & RettangoloCella.Height & "px" & Chr(34) & ">" & A & "</td>")

        ' LastRectangleWritten tracks the cell with the lowest bottom edge written so far.
        If WebDocument.LastRectangleWritten.Bottom < RettangoloCella.Bottom Then
            WebDocument.LastRectangleWritten = RettangoloCella
        End If

    End Sub

    ''' <summary>
    ''' Returns the HTML for the cell contents. Without a meter it is the escaped text. With a
    ''' meter, the bitmap is added to the web document and combined with the text in a one-row or
    ''' two-row table depending on the layout, while Metro gives the image alone. Relies on
    ''' MeterLayout having been set by PublishCell_TD.
    ''' </summary>
    Public Function ComputeContents(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal WebDocument As WebDocument) As String
        If MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None Then
            Return TextualValueDisplayedInCell_Create(MessagingSystem, True)
        Else
            Dim OnValue, OnText As String
            Dim BitmapProperties As AppBasics.ImageProperties
            With MeterImg
                ' The bitmap is registered under a name built from the field key and the image
                ' width.
                BitmapProperties = WebDocument.AddNewBitmapToWebDocument("MeterOn" & ReportField.KeyName & "_" & .Width, MeterImg, True, 100)
                OnValue = "<img alt=" & Chr(34) & Chr(34) & " src=" & Chr(34) & BitmapProperties.NomeFile & Chr(34) & " width=" & Chr(34) & .Size.Width & Chr(34) & " height=" & Chr(34) & .Size.Height & Chr(34) & ">"
            End With
            ' Metro returns the image alone, in line with the empty text the cell shows in that
            ' layout.
            If MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Metro Then
                Return OnValue
            End If
            OnText = TextualValueDisplayedInCell_Create(MessagingSystem, True)
            Dim OnstringValue As String = "<table class=" & Chr(34) & DrawStyleUsato.NameStyleContentOnly & Chr(34) & " cellpadding=" & Chr(34) & "0" & Chr(34) & " cellspacing=" & Chr(34) & "0" & Chr(34) & " width=" & Chr(34) & "100%" & Chr(34) & ">"

            ' Side layouts put text and image in two cells of one row, and stacked layouts put
            ' them in two rows. The table spans the full cell width.
            If MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_VDx Then
                Return OnstringValue & "<tr><td>" & OnText & "</td><td style=" & Chr(34) & "text-align:right" & Chr(34) & ">" & OnValue & "</td></tr></table>"
            ElseIf MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_VSx Then
                Return OnstringValue & "<tr><td style=" & Chr(34) & "text-align:left" & Chr(34) & ">" & OnValue & "</td><td>" & OnText & "</td></tr></table>"
            ElseIf MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Down Then
                Return OnstringValue & "<tr><td>" & OnText & "</td></tr><tr><td style=" & Chr(34) & "vertical-align:bottom" & Chr(34) & ">" & OnValue & "</td></tr></table>"
            ElseIf MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_Up Then
                Return OnstringValue & "<tr><td style=" & Chr(34) & "vertical-align:top" & Chr(34) & ">" & OnValue & "</td></tr><tr><td>" & OnText & "</td></tr></table>"
            End If

            ' Any other layout falls back to the text alone.
            Return TextualValueDisplayedInCell_Create(MessagingSystem, True)
        End If
    End Function

    ''' <summary>
    ''' Wraps the contents markup C with the alarm image according to AlertImageLayout. OverMetro
    ''' replaces C with the image, Hdx and Hsx put the image right or left in a two-cell row, Down
    ''' and Up put it in a row below or above, and the remaining layouts return C alone.
    ''' </summary>
    Public Function ComputeAlertAndContents(ByVal C As String, ByVal WebDocument As WebDocument) As String

        If AlertImageLayout = PublicEnumerations.AlertImageLayout.AlertImageLayout_None Then
            Return C
        Else
            Dim OnAlert As String
            Dim BitmapProperties As AppBasics.ImageProperties
            Dim OnString As String
            With AlarmInReportGridAttivo.AlarmEffect
                BitmapProperties = WebDocument.AddNewBitmapToWebDocument(.AlarmEffectKeyName, AlarmInReportGridAttivo.WorkImgPossibyResampled, AlarmInReportGridAttivo.ImgUsaAlphaTransparency, 100)
                OnAlert = "<img alt=" & Chr(34) & Chr(34) & " src=" & Chr(34) & BitmapProperties.NomeFile & Chr(34) & " width=" & Chr(34) & .ImageProperties.SizeImmagineRidimensionata.Width & Chr(34) & " height=" & Chr(34) & .ImageProperties.SizeImmagineRidimensionata.Height & Chr(34) & ">"
            End With

            ' OverMetro drops the contents and publishes the alarm image alone, as DisegnaCell
            ' does on screen.
            If AlertImageLayout = PublicEnumerations.AlertImageLayout.OverMetro Then
                Return OnAlert
            Else
                OnString = "<table  class=" & Chr(34) & DrawStyleUsato.NameStyleContentOnly & Chr(34) & " cellpadding=" & Chr(34) & "0" & Chr(34) & " cellspacing=" & Chr(34) & "0" & Chr(34) & " width=" & Chr(34) & "100%" & Chr(34) & ">"

                If AlertImageLayout = PublicEnumerations.AlertImageLayout.Hdx Then
                    Return OnString & "<tr><td>" & C & "</td><td style=" & Chr(34) & "text-align:right" & Chr(34) & ">" & OnAlert & "</td></tr></table>"
                ElseIf AlertImageLayout = PublicEnumerations.AlertImageLayout.Hsx Then
                    Return OnString & "<tr><td style=" & Chr(34) & "text-align:left" & Chr(34) & ">" & OnAlert & "</td><td>" & C & "</td></tr></table>"
                ElseIf AlertImageLayout = PublicEnumerations.AlertImageLayout.Down Then
                    Return OnString & "<tr><td>" & C & "</td></tr><tr><td style=" & Chr(34) & "vertical-align:bottom" & Chr(34) & ">" & OnAlert & "</td></tr></table>"
                ElseIf AlertImageLayout = PublicEnumerations.AlertImageLayout.Up Then
                    Return OnString & "<tr><td style=" & Chr(34) & "vertical-align:top" & Chr(34) & ">" & OnAlert & "</td></tr><tr><td>" & C & "</td></tr></table>"
                Else
                    Return C
                End If

            End If

        End If

    End Function
    ''' <summary>
    ''' Tells whether any dimension before this cell's field, in the not-excluded order of the same
    ''' axis, holds a collapsed value for this cell's block. With dimensions A, B, C and a cell of
    ''' C, it reads A's and B's values from the block's RecordQualunque at each field's FieldOrdinal
    ''' and asks each field's IsACollapsedValue. Non-dimension cells, and cells with no block
    ''' identifier, give False.
    ''' </summary>
    Public Function OneOfTheParentValuesIsRolledUp(ByVal MessagingSystem As AppBasics.MessagingSystem) As Boolean

        If Not Me.ReportField Is Nothing AndAlso _
            ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
            'valori delle dimension cui appartiene l'oggetto

            Dim BlockIdentifierCorrente As BlockIdentifier = BlockIdentifierRigaOColonnaoSezione(MessagingSystem, ReportField)
            If BlockIdentifierCorrente Is Nothing Then Exit Function
            If OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly Is Nothing Then Exit Function

            ' Stops at this cell's own field, so only earlier dimensions count.
            For Each ReportFieldDimension As ReportFieldDimension In OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence
                If ReportFieldDimension Is ReportField Then Exit For

                Dim Value As Object = BlockIdentifierCorrente.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                If ReportFieldDimension.IsACollapsedValue(Value) Then Return True
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' True when this cell's field is the last dimension of its axis, excluded dimensions included.
    ''' The test compares object identity, not keys.
    ''' </summary>
    Public Function OggettoIsLastDimensionsRigaOColonnaOSezione_All() As Boolean
        If Not Me.ReportField Is Nothing Then

            If OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Count > 0 AndAlso _
              Me.ReportField Is OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Item(OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Count - 1) Then
                Return True
            End If
        End If
        Return False
    End Function
    '########################
    '######## CODE DIMENSION - (for destructive operations, not more than ROLLUP/DRILLDOWN collapse - FOR USER UNDERSTANDABLE FUNCTIONALITIES)

    Public Function OggettoIsLastDimensionsRigaOColonnaOSezione_NotExcludedOnly() As Boolean
        ' Same test as the _All version, but over the not-excluded dimensions only.
        If Not Me.ReportField Is Nothing Then
            If OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence.Count > 0 AndAlso _
                Me.ReportField Is OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence.Item(OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence.Count - 1) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the block identifier that carries this cell's dimension values, chosen by position
    ''' role. Merged header and section cells take it from their fusion template. Spacing,
    ''' NotAMember and any role not listed give Nothing.
    ''' </summary>
    Public Function BlockIdentifierRigaOColonnaoSezione(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal ReportField As ReportField) As BlockIdentifier
        Select Case PositionRoleDaCellRole_Compute(MessagingSystem)
            Case PublicEnumerations.PositionRole.RowCell
                Return BlockIdentifierRiga
            Case PublicEnumerations.PositionRole.ColumnCell
                Return BlockIdentifierColonna
            Case PublicEnumerations.PositionRole.TitleHorizontalColumnCell
                If CellValueType = PublicEnumerations.CellValueType.HeaderFusion Then
                    Return FusionOfCells.CellTemplate.BlockIdentifierRigaHeader
                Else
                    Return BlockIdentifierRigaHeader
                End If

            Case PublicEnumerations.PositionRole.TitleVerticalRowCell
                If CellValueType = PublicEnumerations.CellValueType.HeaderFusion Then
                    Return FusionOfCells.CellTemplate.BlockIdentifierColonnaHeader
                Else
                    Return BlockIdentifierColonnaHeader

                End If
            Case PublicEnumerations.PositionRole.TotalLabelOnRowCell
                Return BlockIdentifierPerTotaleRiga
            Case PublicEnumerations.PositionRole.TotalLabelOnColumnCell
                Return BlockIdentifierPerTotaleColonna
            Case PublicEnumerations.PositionRole.TitleSectionVert
                If CellValueType = PublicEnumerations.CellValueType.HeaderSection Then
                    Return FusionOfCells.CellTemplate.BlockIdentifierRigaHeaderSectionVert
                Else
                    Return BlockIdentifierRigaHeaderSectionVert
                End If
            Case PublicEnumerations.PositionRole.TitleSectionHoriz
                If CellValueType = PublicEnumerations.CellValueType.HeaderSection Then

                    Return FusionOfCells.CellTemplate.BlockIdentifierColonnaHeaderSectionHoriz
                Else
                    Return BlockIdentifierColonnaHeaderSectionHoriz
                End If

            Case PublicEnumerations.PositionRole.RowSpacing
                Return Nothing
            Case PublicEnumerations.PositionRole.ColSpacing
                Return Nothing
            Case PublicEnumerations.PositionRole.NotAMember
                Return Nothing
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Tells whether this cell's own value is collapsed on its dimension field. A NullValue cell is
    ''' looked up as DBNull.Value, the same key RollUpThisValue adds for such cells. Non-dimension
    ''' cells give False.
    ''' </summary>
    Public Function ThisValueIsRolledUp() As Boolean

        If CellValueType = PublicEnumerations.CellValueType.NullValue Then
            If Not Me.ReportField Is Nothing AndAlso ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
                With CType(ReportField, ReportFieldDimension)
                    If .IsACollapsedValue(DBNull.Value) Then Return True
                End With
            End If
        Else
            If Value Is Nothing Then Return False

            If Not Me.ReportField Is Nothing AndAlso ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
                With CType(ReportField, ReportFieldDimension)
                    If .IsACollapsedValue(Value) Then Return True
                End With
            End If

        End If



        Return False
    End Function

    ''' <summary>
    ''' True when any dimension after this one on the same axis, excluded ones included, is excluded
    ''' from the stratificators. Non-dimension cells give False, and a position of -1 for this field
    ''' shows a message and gives False.
    ''' </summary>
    Public Function OneOfTheFollowingDimensionIsExcludedFromStratificators() As Boolean
        If Not Me.ReportField Is Nothing Then

            If ReportField.TipoReportField <> PublicEnumerations.TipoReportField.Dimension Then Exit Function
            If OggettiDimensionsRigaOColonnaOSezione_All Is Nothing Then Return False
            Dim IndexprestitoOld As Integer = OggettiDimensionsRigaOColonnaOSezione_All.Item(ReportField.KeyName)
            If IndexprestitoOld = -1 Then
                MsgBox("Unexpected event")
                Return False
            End If
            Dim IndexprestitoNew As Integer = IndexprestitoOld + 1
            If IndexprestitoNew < OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Count Then
                Dim Index As Integer
                For Index = IndexprestitoNew To OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Count - 1
                    Dim ReportFieldDimension As ReportFieldDimension = OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence(Index)
                    If ReportFieldDimension.DimensionIsExcludedFromStratificators Then

                        Return True
                    End If
                Next
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rolls up by excluding later dimensions. It finds this field in the not-excluded list and
    ''' scans the dimensions after it. At the first one not excluded it returns True, marking it
    ''' excluded unless only checking; with ExcludeAll it keeps going through the later entries
    ''' instead of stopping. With not-excluded A, B, C, D and a cell of B, check-only returns True
    ''' and changes nothing, and ExcludeAll False excludes C.
    ''' </summary>
    Public Function ROLLUP_ExcludeNextDimension(ByVal SoloCheckIfEscludibile As Boolean, ByVal ExcludeAll As Boolean) As Boolean
        ' The function name is assigned as the result first, so every Exit Function below returns
        ' False unless a later step sets True.
        ROLLUP_ExcludeNextDimension = False 'impostazioni di default oltre il valore di ritorno della funzione
        If Not Me.ReportField Is Nothing Then
            If ReportField.TipoReportField <> PublicEnumerations.TipoReportField.Dimension Then Exit Function
            If Not Me.ReportField Is Nothing Then
                If OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly Is Nothing Then Return False
                If Not OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.ContainsKey(ReportField.KeyName) Then Return False
                Dim IndexprestitoOld As Integer = OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.Item(ReportField.KeyName)
                If IndexprestitoOld = -1 Then
                    MsgBox("Unexpected event")
                    Return False
                End If

                Dim IndexprestitoNew As Integer
                IndexprestitoNew = IndexprestitoOld + 1
                If IndexprestitoNew < OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence.Count Then
                    Dim Index As Integer
                    For Index = IndexprestitoNew To OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence.Count - 1
                        Dim ReportFieldDimension As ReportFieldDimension = OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence(Index)
                        If Not ReportFieldDimension.DimensionIsExcludedFromStratificators Then
                            ROLLUP_ExcludeNextDimension = True
                            If Not SoloCheckIfEscludibile Then

                                ReportFieldDimension.DimensionIsExcludedFromStratificators = True
                            End If
                            '### importante ### se è stata raggiunta la totale escludibilità (non si desidera escludere tutto) esce, sennò esclude tutto di conseguenza
                            If SoloCheckIfEscludibile Then Return True
                            If Not ExcludeAll Then Return True 'potrebbe esserci una dimensione precedente già esclusa
                        End If
                    Next

                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Collapses this cell's own value on its dimension field by adding it to the field's
    ''' ListOfCollapsedValues; with CheckIfRollUpPossible True it only reports whether that would
    ''' add anything. The key is DBNull.Value for a NullValue cell, NothingSymbol for a Nothing
    ''' value, and Value otherwise. Returns False when the value is already collapsed, and for
    ''' non-dimension cells.
    ''' </summary>
    Public Function RollUpThisValue(ByVal CheckIfRollUpPossible As Boolean) As Boolean
        'controllare la possibilità dello stacco, se proprio è l'ultimo è inutile eseguirlo
        If Me.CellValueType = PublicEnumerations.CellValueType.NullValue Then
            If Not Me.ReportField Is Nothing AndAlso ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
                With CType(ReportField, ReportFieldDimension)
                    ' A field that is last among all dimensions of its axis is not rolled up this
                    ' way, and the function returns False.
                    If OggettoIsLastDimensionsRigaOColonnaOSezione_All() Then Exit Function
                    ' The list is created on first use with the field's own equality comparer, so
                    ' keys match the way that field compares values.
                    If .ListOfCollapsedValues Is Nothing Then .ListOfCollapsedValues = New DictionaryX(Of Object, Boolean)(.MyIEqualityComparer_Attivo)
                    If Not .ListOfCollapsedValues.ContainsKey(DBNull.Value) Then
                        If Not CheckIfRollUpPossible Then .ListOfCollapsedValues.Add(DBNull.Value, False)
                        Return True
                    End If
                End With
            End If

        Else
            If Not Me.ReportField Is Nothing AndAlso ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
                With CType(ReportField, ReportFieldDimension)
                    If OggettoIsLastDimensionsRigaOColonnaOSezione_All() Then Exit Function
                    If .ListOfCollapsedValues Is Nothing Then .ListOfCollapsedValues = New DictionaryX(Of Object, Boolean)(.MyIEqualityComparer_Attivo)
                    If Not Value Is Nothing Then
                        If Not .ListOfCollapsedValues.ContainsKey(Value) Then
                            If Not CheckIfRollUpPossible Then .ListOfCollapsedValues.Add(Value, False)
                            Return True
                        End If
                    Else
                        ' A Nothing value is keyed by the field's NothingSymbol text.
                        If Not .ListOfCollapsedValues.ContainsKey(ReportField.NothingSymbol) Then
                            If Not CheckIfRollUpPossible Then CType(ReportField, ReportFieldDimension).ListOfCollapsedValues.Add(ReportField.NothingSymbol, False)
                            Return True
                        End If

                    End If

                End With
            End If
        End If
    End Function


    ''' <summary>
    ''' Collapses every value of this field through ReportField.RollUpAllValuesIfApplicable. Returns
    ''' False for the last not-excluded dimension of the axis, and also when there is no field.
    ''' </summary>
    Public Function RollUpAllValuesThisField(ByVal CheckIfRollUpPossible As Boolean) As Boolean
        'Viene esclusa ogni campo precedente e poi il campo stesso
        If OggettoIsLastDimensionsRigaOColonnaOSezione_NotExcludedOnly() Then Return False
        If Me.ReportField Is Nothing Then Exit Function
        Return ReportField.RollUpAllValuesIfApplicable(CheckIfRollUpPossible)
    End Function


    ''' <summary>
    ''' Collapses, for this cell's block, the value of the previous not-excluded dimension. That
    ''' value is read from the block's RecordQualunque at the parent field's FieldOrdinal and added
    ''' to the parent field's collapsed list, keyed by NothingSymbol when the value is Nothing.
    ''' Returns False for the first dimension, when there is no block identifier, or when the parent
    ''' value is already collapsed.
    ''' </summary>
    Public Function RollUpParentValue(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal CheckIfRollUpPossible As Boolean) As Boolean 'dima precedente
        If Not Me.ReportField Is Nothing AndAlso ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
            Dim ReportFieldDimensionPrecedente As ReportFieldDimension = OggettoPrecedenteInDimensionsRigaOColonnaOSezione_NotExcludedOnly()
            If ReportFieldDimensionPrecedente Is Nothing Then Exit Function
            With CType(ReportFieldDimensionPrecedente, ReportFieldDimension)
                Dim BlockIdentifierCorrente As BlockIdentifier = BlockIdentifierRigaOColonnaoSezione(MessagingSystem, ReportFieldDimensionPrecedente)
                If BlockIdentifierCorrente Is Nothing Then Exit Function
                ' The parent's value comes from the block identifier's record, not from a cell.
                Dim ValorePrecedente As Object = BlockIdentifierCorrente.RecordQualunque(ReportFieldDimensionPrecedente.FieldOrdinal)
                If .ListOfCollapsedValues Is Nothing Then .ListOfCollapsedValues = New DictionaryX(Of Object, Boolean)(.MyIEqualityComparer_Attivo)
                If Not ValorePrecedente Is Nothing Then
                    If Not .ListOfCollapsedValues.ContainsKey(ValorePrecedente) Then
                        If Not CheckIfRollUpPossible Then .ListOfCollapsedValues.Add(ValorePrecedente, False)
                        Return True
                    End If
                Else
                    If Not .ListOfCollapsedValues.ContainsKey(ReportFieldDimensionPrecedente.NothingSymbol) Then
                        If Not CheckIfRollUpPossible Then CType(ReportFieldDimensionPrecedente, ReportFieldDimension).ListOfCollapsedValues.Add(ReportFieldDimensionPrecedente.NothingSymbol, False)
                        Return True
                    End If


                End If

            End With
        End If
    End Function

    '########################
    '######## CODE DIMENSION - (FOR user understandable functionality, NON-DESTRUCTIVE OPERATIONS: not revert ROLLUP/DRILLDOWN collapse, it's about excluding
    Public Function DRILLDOWN_IncludeNextDimension(ByVal SoloCheckIfIncludibile As Boolean, ByVal IncludeAll As Boolean) As Boolean
        ' Drills down by re-including excluded later dimensions, the reverse of
        ' ROLLUP_ExcludeNextDimension. Scanning the full list after this field, it includes the
        ' first excluded dimension again unless only checking. Without IncludeAll the loop stops
        ' there; with it, every later excluded dimension is included. With A, B, C, D, where C and
        ' D are excluded, and a cell of B: IncludeAll False includes C, and IncludeAll True
        ' includes C and D.
        DRILLDOWN_IncludeNextDimension = False
        If Me.ReportField Is Nothing Then Exit Function
        If ReportField.TipoReportField <> PublicEnumerations.TipoReportField.Dimension Then Exit Function
        If OggettiDimensionsRigaOColonnaOSezione_All Is Nothing Then Return False
        If Not OggettiDimensionsRigaOColonnaOSezione_All.ContainsKey(ReportField.KeyName) Then Return False

        Dim IndexprestitoOld As Integer = OggettiDimensionsRigaOColonnaOSezione_All.Item(ReportField.KeyName)
        Dim IndexprestitoNew As Integer = IndexprestitoOld + 1
        If IndexprestitoNew < OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Count Then
            Dim Index As Integer
            For Index = IndexprestitoNew To OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Count - 1
                With OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence(Index)
                    If .DimensionIsExcludedFromStratificators Then
                        DRILLDOWN_IncludeNextDimension = True
                        If Not SoloCheckIfIncludibile Then .DimensionIsExcludedFromStratificators = False
                        '### importante ###
                        If SoloCheckIfIncludibile Then Return True
                        If Not IncludeAll Then Exit For 'potrebbe esserci una dimensione precedente già esclusa
                    End If
                End With
            Next

        End If
    End Function

    ''' <summary>
    ''' Like DRILLDOWN_IncludeNextDimension, but looks only at the dimension right after this one.
    ''' If that one is not excluded it returns False, even when a later one is.
    ''' </summary>
    Public Function DRILLDOWN_IncludeNextDimensionFisica(ByVal SoloCheckIfIncludibile As Boolean) As Boolean
        'return true only if the field is actually adjacent
        DRILLDOWN_IncludeNextDimensionFisica = False
        If Me.ReportField Is Nothing Then Exit Function
        If ReportField.TipoReportField <> PublicEnumerations.TipoReportField.Dimension Then Exit Function
        If OggettiDimensionsRigaOColonnaOSezione_All Is Nothing Then Return False
        If Not OggettiDimensionsRigaOColonnaOSezione_All.ContainsKey(ReportField.KeyName) Then Return False

        Dim IndexprestitoOld As Integer = OggettiDimensionsRigaOColonnaOSezione_All.Item(ReportField.KeyName)
        Dim IndexprestitoNew As Integer = IndexprestitoOld + 1
        If IndexprestitoNew < OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Count Then

            With OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence(IndexprestitoNew)
                If .DimensionIsExcludedFromStratificators Then
                    DRILLDOWN_IncludeNextDimensionFisica = True
                    If Not SoloCheckIfIncludibile Then .DimensionIsExcludedFromStratificators = False
                    '### importante ###
                    If SoloCheckIfIncludibile Then Return True

                End If
            End With

        End If
    End Function

    ''' <summary>
    ''' Expands this cell's value. It first re-includes the immediately following dimension if that
    ''' one is excluded, then removes this value from its field's collapsed list using the same key
    ''' choice as RollUpThisValue. In check mode it returns True as soon as the first step is
    ''' possible; otherwise both steps may run in one call, and either one makes the result True.
    ''' </summary>
    Public Function DrillDownThisValue(ByVal CheckIfDrillDownPossible As Boolean) As Boolean 'Valore stesso tasto

        If Not Me.ReportField Is Nothing Then
            If ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
                With CType(ReportField, ReportFieldDimension)
                    ' The check flag is passed through, so in check mode this changes nothing.
                    If DRILLDOWN_IncludeNextDimensionFisica(CheckIfDrillDownPossible) Then
                        DrillDownThisValue = True
                        If CheckIfDrillDownPossible Then Return True
                    End If
                    'successivamente include la prima non esclusa
                    Dim ListOfCollapsedValues As DictionaryX(Of Object, Boolean) = .ListOfCollapsedValues 'per non ripetere il costrutto
                    ' Without a collapsed list there is no value to remove.
                    If Not ListOfCollapsedValues Is Nothing Then
                        If Me.CellValueType <> PublicEnumerations.CellValueType.NullValue Then


                            If Not Value Is Nothing Then
                                If ListOfCollapsedValues.ContainsKey(Value) Then
                                    If Not CheckIfDrillDownPossible Then .ListOfCollapsedValues.Remove(Value)
                                    DrillDownThisValue = True
                                End If
                            Else
                                If ListOfCollapsedValues.ContainsKey(ReportField.NothingSymbol) Then
                                    If Not CheckIfDrillDownPossible Then ListOfCollapsedValues.Remove(ReportField.NothingSymbol)
                                    DrillDownThisValue = True
                                End If
                            End If


                        Else
                            If ListOfCollapsedValues.ContainsKey(System.DBNull.Value) Then
                                If Not CheckIfDrillDownPossible Then ListOfCollapsedValues.Remove(System.DBNull.Value)
                                DrillDownThisValue = True
                            End If
                        End If
                    End If
                End With

            End If
        End If
    End Function

    ''' <summary>
    ''' Expands every value of this field. Returns False when the field is already the last
    ''' dimension of its axis. For dimensions it first re-includes the next excluded dimension,
    ''' returning True at once in check mode, then delegates to
    ''' ReportField.DrillDownAllValuesIfApplicable, whose answer becomes the result. Outside check
    ''' mode, both steps run.
    ''' </summary>
    Public Function DrillDownAllValuesThisField(ByVal CheckIfDrillDownPossible As Boolean) As Boolean
        'se è gia full expanded qs'operazione non deve essere fatta

        If OggettoIsLastDimensionsRigaOColonnaOSezione_All() Then
            Exit Function
        End If
        If Me.ReportField Is Nothing Then Exit Function
        If ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
            If DRILLDOWN_IncludeNextDimension(CheckIfDrillDownPossible, False) Then
                If CheckIfDrillDownPossible Then Return True
            End If
        End If
        Return ReportField.DrillDownAllValuesIfApplicable(CheckIfDrillDownPossible)
    End Function


    ''' <summary>
    ''' For every dimension before this field in not-excluded order, removes from that dimension's
    ''' collapsed list the value this cell's block has for it, so all collapsed ancestors expand in
    ''' one call. Dimensions with no collapsed list are skipped.
    ''' </summary>
    Public Function DrillDownParentValue(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal CheckIfDrillDownPossible As Boolean) As Boolean
        If Not Me.ReportField Is Nothing Then

            If ReportField.TipoReportField = PublicEnumerations.TipoReportField.Dimension Then
                'valori delle dimension cui appartiene l'oggetto
                'per ogni dimensione (solo non escluse) la rimuove nella collection collapsed
                If OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly Is Nothing Then Exit Function
                For Each ReportFieldDimension As ReportFieldDimension In OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence
                    If ReportFieldDimension Is ReportField Then Exit For

                    If Not ReportFieldDimension.ListOfCollapsedValues Is Nothing Then
                        'il codice prova ad ottenere il Blockidentifier della riga/colonna/sezione e verificare il valore per ogni singola dimensione
                        Dim BlockIdentifierCorrente As BlockIdentifier = BlockIdentifierRigaOColonnaoSezione(MessagingSystem, ReportFieldDimension)
                        ' Stops and returns False when this cell has no block identifier for the
                        ' dimension.
                        If BlockIdentifierCorrente Is Nothing Then Return False

                        Dim Value As Object = BlockIdentifierCorrente.RecordQualunque(ReportFieldDimension.FieldOrdinal)
                        If Not Value Is Nothing Then
                            If ReportFieldDimension.ListOfCollapsedValues.ContainsKey(Value) Then
                                If Not CheckIfDrillDownPossible Then ReportFieldDimension.ListOfCollapsedValues.Remove(Value)
                                DrillDownParentValue = True
                            End If

                        Else
                            If ReportFieldDimension.ListOfCollapsedValues.ContainsKey(ReportFieldDimension.NothingSymbol) Then
                                If Not CheckIfDrillDownPossible Then ReportFieldDimension.ListOfCollapsedValues.Remove(ReportFieldDimension.NothingSymbol)
                                DrillDownParentValue = True
                            End If


                        End If


                    End If
                Next


            End If
        End If


    End Function
    '########################
    '######## CODE DIMENSION - (FOR user understandable functionality, NON-DESTRUCTIVE OPERATIONS: not revert ROLLUP/DRILLDOWN collapse, it's about excluding

    Public Function ComputeActionCodes(ByVal MessagingSystem As AppBasics.MessagingSystem) As List(Of Integer)


        ' Lists, in ascending order, the codes of the drill-down and roll-up actions possible on
        ' this cell, for the ac attribute. Every call passes True as the check flag, which for
        ' this class's methods means nothing changes. Code 1 comes from the grid's DrillDown_All,
        ' 2 and 3 together from DRILLDOWN_IncludeNextDimension, 4 from DrillDownThisValue, 5 from
        ' DrillDownAllValuesThisField and 6 from DrillDownParentValue. Codes 7 to 12 are the
        ' matching roll-up calls in the same order.
        ComputeActionCodes = New List(Of Integer)

        If ReportGridVisual.DrillDown_All(True) Then ComputeActionCodes.Add(1)
        If DRILLDOWN_IncludeNextDimension(True, False) Then
            ComputeActionCodes.Add(2)
            ComputeActionCodes.Add(3)
        End If

        If DrillDownThisValue(True) Then ComputeActionCodes.Add(4)
        If DrillDownAllValuesThisField(True) Then ComputeActionCodes.Add(5)
        If DrillDownParentValue(MessagingSystem, True) Then ComputeActionCodes.Add(6)

        If ReportGridVisual.RollUp_All(True) Then ComputeActionCodes.Add(7)
        If ROLLUP_ExcludeNextDimension(True, False) Then
            ComputeActionCodes.Add(8)
            ComputeActionCodes.Add(9)
        End If
        If RollUpThisValue(True) Then ComputeActionCodes.Add(10)
        If RollUpAllValuesThisField(True) Then ComputeActionCodes.Add(11)
        If RollUpParentValue(MessagingSystem, True) Then ComputeActionCodes.Add(12)

    End Function


    ''' <summary>
    ''' Joins the action codes with commas, or returns Nothing when there are none. It uses the
    ''' shared G_sb builder, cleared first by setting its length to 0: codes 2, 3 and 4 build
    ''' ,2,3,4, and TrimStart leaves 2,3,4.
    ''' </summary>
    Public Function ComputeActionsString(ByVal MessagingSystem As AppBasics.MessagingSystem) As String
        Dim Actions As List(Of Integer) = ComputeActionCodes(MessagingSystem)
        If Actions.Count = 0 Then Exit Function
        VariabiliGlobali.G_sb.Length = 0
        For Each Action As Integer In Actions
            VariabiliGlobali.G_sb.Append("," & Action.ToString)
        Next
        Return VariabiliGlobali.G_sb.ToString.TrimStart(","c)

    End Function

    ''' <summary>
    ''' Returns the engine's full dimension sequence for this field's axis, excluded dimensions
    ''' included. Column and vertical section fields share one sequence, and row and horizontal
    ''' section fields share the other. NonInGrid gives Nothing, and any other disposition shows a
    ''' message and gives Nothing. ReportField must be set.
    ''' </summary>
    Public Function OggettiDimensionsRigaOColonnaOSezione_All() As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)

        ' ### tutte le dims fisiche, non visuali

        Select Case ReportField.DisposizioneReportField

            Case PublicEnumerations.DisposizioneReportField.ColonnaOSezioneVerticale, PublicEnumerations.DisposizioneReportField.SezioneVerticale
                Return ReportGridVisual.ReportGridEngine.OggettiDimensionsColonnaOSezioneVerticale_All
            Case PublicEnumerations.DisposizioneReportField.RigaOSezioneOrizzontale, PublicEnumerations.DisposizioneReportField.SezioneOrizzontale
                Return ReportGridVisual.ReportGridEngine.OggettiDimensionsRigaOSezioneOrizzontale_All
            Case PublicEnumerations.DisposizioneReportField.NonInGrid
                Return Nothing
            Case Else
                MsgBox("Unexpected event")
                Return Nothing
        End Select

    End Function
    ''' <summary>
    ''' Same choice as the _All version, but over the sequences that hold only dimensions not
    ''' excluded.
    ''' </summary>
    Public Function OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly() As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)

        ' ### tutte le dims non escluse, non visuali
        Select Case ReportField.DisposizioneReportField

            Case PublicEnumerations.DisposizioneReportField.ColonnaOSezioneVerticale, PublicEnumerations.DisposizioneReportField.SezioneVerticale
                Return ReportGridVisual.ReportGridEngine.OggettiDimensionsColonnaOSezioneVerticale_NotExludedOnly
            Case PublicEnumerations.DisposizioneReportField.RigaOSezioneOrizzontale, PublicEnumerations.DisposizioneReportField.SezioneOrizzontale
                Return ReportGridVisual.ReportGridEngine.OggettiDimensionsRigaOSezioneOrizzontale_NotExludedOnly
            Case PublicEnumerations.DisposizioneReportField.NonInGrid
                Return Nothing
            Case Else
                MsgBox("Unexpected event")
                Return Nothing
        End Select

    End Function


    ''' <summary>
    ''' Returns the dimension before this field in the full sequence of its axis, or Nothing for the
    ''' first dimension or when the field is not in the sequence.
    ''' </summary>
    Public Function OggettoPrecedenteInDimensionsRigaOColonnaOSezione_All() As ReportField
        If OggettiDimensionsRigaOColonnaOSezione_All Is Nothing Then Return Nothing
        If Not OggettiDimensionsRigaOColonnaOSezione_All.ContainsKey(ReportField.KeyName) Then Return Nothing

        Dim Indexprestito As Integer = OggettiDimensionsRigaOColonnaOSezione_All.Item(ReportField.KeyName)
        If Indexprestito > 0 Then
            Return OggettiDimensionsRigaOColonnaOSezione_All.OrderedSequence.Item(Indexprestito - 1)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same as the _All version, but over the not-excluded sequence. RollUpParentValue uses it to
    ''' find the parent dimension.
    ''' </summary>
    Public Function OggettoPrecedenteInDimensionsRigaOColonnaOSezione_NotExcludedOnly() As ReportField
        If OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly Is Nothing Then Return Nothing
        If Not OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.ContainsKey(ReportField.KeyName) Then Return Nothing

        Dim Indexprestito As Integer = OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.Item(ReportField.KeyName)
        If Indexprestito > 0 Then
            Return OggettiDimensionsRigaOColonnaOSezione_NotExcludedOnly.OrderedSequence(Indexprestito - 1)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Tells whether this cell is the one a LinkedCellInfo describes. The position role must match
    ''' first; then the field key is compared ignoring case, and the block identifiers for that role
    ''' are compared with CBlockIdentifier.Compare. Title, label, spacing and NotAMember roles never
    ''' match, and a needed identifier that is Nothing gives False. An unexpected role is noted
    ''' through MessagingSystem and also gives False.
    ''' </summary>
    Public Function LinkedCellInfoMatch(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal LinkedCellInfo As LinkedCellInfo) As Boolean

        Dim PositionRoleCellaCorrente As PublicEnumerations.PositionRole = PositionRoleDaCellRole_Compute(MessagingSystem)

        ' Cells with different position roles never match.
        If PositionRoleCellaCorrente <> LinkedCellInfo.PositionRole Then Return False

        With LinkedCellInfo
            Select Case PositionRoleCellaCorrente
                Case PublicEnumerations.PositionRole.RowCell
                    If Not BlockIdentifierRiga Is Nothing Then
                        If StringComparer.InvariantCultureIgnoreCase.Compare(Me.ReportField.KeyName, .Field_KeyName) <> 0 OrElse _
                        ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifierRiga, .BlockID_Row) <> 0 Then
                            Exit Function
                        Else
                            Return True
                        End If
                    End If
                Case PublicEnumerations.PositionRole.ColumnCell
                    If Not BlockIdentifierColonna Is Nothing Then
                        If StringComparer.InvariantCultureIgnoreCase.Compare(Me.ReportField.KeyName, .Field_KeyName) <> 0 OrElse _
                        ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifierColonna, .BlockID_Col) <> 0 Then
                            Exit Function
                        Else
                            Return True
                        End If
                    End If

                Case PublicEnumerations.PositionRole.MeasureOnTwoAxes
                    If Not BlockIdentifierRiga Is Nothing AndAlso Not BlockIdentifierColonna Is Nothing Then
                        If StringComparer.InvariantCultureIgnoreCase.Compare(Me.ReportField.KeyName, .Field_KeyName) <> 0 OrElse _
                             ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifierRiga, .BlockID_Row) <> 0 OrElse _
                             ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifierColonna, .BlockID_Col) <> 0 Then
                            Exit Function
                        Else
                            Return True
                        End If
                    End If

                Case PublicEnumerations.PositionRole.TotalLabelOnRowCell
                    If Not BlockIdentifierPerTotaleRiga Is Nothing Then
                        If StringComparer.InvariantCultureIgnoreCase.Compare(Me.ReportField.KeyName, .Field_KeyName) <> 0 OrElse _
                            ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifierPerTotaleRiga, .BlockID_Row) <> 0 Then
                            Exit Function
                        Else
                            Return True
                        End If
                    End If

                Case PublicEnumerations.PositionRole.TotalLabelOnColumnCell
                    If Not BlockIdentifierPerTotaleColonna Is Nothing Then
                        If StringComparer.InvariantCultureIgnoreCase.Compare(Me.ReportField.KeyName, .Field_KeyName) <> 0 OrElse _
                            ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifierPerTotaleColonna, .BlockID_Col) <> 0 Then
                            Exit Function
                        Else
                            Return True
                        End If
                    End If

                Case PublicEnumerations.PositionRole.TotalLabelOnTwoAxes
                    If Not BlockIdentifierPerTotaleRiga Is Nothing AndAlso Not BlockIdentifierPerTotaleColonna Is Nothing Then
                        If StringComparer.InvariantCultureIgnoreCase.Compare(Me.ReportField.KeyName, .Field_KeyName) <> 0 OrElse _
                            ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifierPerTotaleRiga, .BlockID_Row) <> 0 OrElse _
                            ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifierPerTotaleColonna, .BlockID_Col) <> 0 Then
                            Exit Function
                        Else
                            Return True
                        End If
                    End If
                Case PublicEnumerations.PositionRole.TitleHorizontalColumnCell, PublicEnumerations.PositionRole.TitleVerticalRowCell, PublicEnumerations.PositionRole.TitleSectionVert, PublicEnumerations.PositionRole.TitleSectionHoriz
                    Return False

                Case PublicEnumerations.PositionRole.LabelHorizontalTotalOnRowCell, PublicEnumerations.PositionRole.LabelVerticalTotalOnColumnCell, PublicEnumerations.PositionRole.LabelHorizontalTotalOnTwoAxes, PublicEnumerations.PositionRole.RowSpacing, PublicEnumerations.PositionRole.ColSpacing, PublicEnumerations.PositionRole.NotAMember
                    Return False

                Case Else
                    MessagingSystem.StoreMultiLineInfoText("Unexpected PositionRoleCella")
            End Select
        End With
    End Function

    '#### inise metodo form figlio

    Public Sub OpenCellEditor(ByVal OwnerForm As Form, ByVal Cell_RemoteNotificationStatusChanged As System.EventHandler)
        'Apri/crea una form del formato
        If CellEditorForm Is Nothing OrElse CellEditorForm.IsDisposed Then
            ' Opens the editor for this cell, or brings the existing one forward when it is still
            ' open. A missing or disposed form is replaced by a new one wired to this cell and to
            ' the given status change handler.
            CellEditorForm = New CellEditorForm
            With CellEditorForm
                .Owner = OwnerForm
                .Cell = Me
                .Cell_RemoteNotificationStatusChanged = Cell_RemoteNotificationStatusChanged
                .Show()
            End With
        Else
            With CellEditorForm
                .Activate()
            End With
        End If

        ' Lets pending window messages run so the form appears at once.
        Application.DoEvents()
    End Sub

    '#### inise metodo form figlio

    Public Function CellaVisualizzaMeter() As Boolean
        ' A meter shows only when the cell has a field with an ImageMeter whose layout is not
        ' None, a numeric Value, and content other than measure or grid function totals.
        If ReportField Is Nothing OrElse _
            ReportField.ImageMeter Is Nothing OrElse _
            ReportField.ImageMeter.MeterLayout = PublicEnumerations.MeterLayout.MeterLayout_None OrElse _
            Not IsNumeric(Value) OrElse _
            CellValueType = PublicEnumerations.CellValueType.DatoDiMeasureTotal OrElse _
            CellValueType = PublicEnumerations.CellValueType.DatoDiGridFunctionTotal Then Return False
        Return True

    End Function
    ''' <summary>
    ''' Walks the whole chain down to the original meter image, checking each link for Nothing
    ''' before reading the next.
    ''' </summary>
    Public Function CellHasOriginalMeterImage() As Boolean
        If Not ReportField Is Nothing AndAlso Not ReportField.ImageMeter Is Nothing AndAlso Not ReportField.ImageMeter.ImagePropertiesSymbolImage Is Nothing AndAlso Not ReportField.ImageMeter.ImagePropertiesSymbolImage.ImmagineOriginale Is Nothing Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same chain check, down to the active alarm's original image.
    ''' </summary>
    Public Function CellHasOriginalAlarmImage() As Boolean
        If Not AlarmInReportGridAttivo Is Nothing AndAlso Not AlarmInReportGridAttivo.AlarmEffect Is Nothing AndAlso Not AlarmInReportGridAttivo.AlarmEffect.ImageProperties Is Nothing AndAlso Not AlarmInReportGridAttivo.AlarmEffect.ImageProperties.ImmagineOriginale Is Nothing Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Maps CellRole to the position role that decides which block identifiers apply. Column roles
    ''' map to RowCell and row roles to ColumnCell, the cross roles to MeasureOnTwoAxes, totals and
    ''' their cross forms to the TotalLabelOn roles, headers to the title roles, spaces to spacing,
    ''' and total labels to NotAMember. A role not listed is reported, and the enum's default value
    ''' is returned.
    ''' </summary>
    Public Function PositionRoleDaCellRole_Compute(ByVal MessagingSystem As MessagingSystem) As PublicEnumerations.PositionRole
        Select Case CellRole
            Case PublicEnumerations.CellRole.CellColumnDimension, PublicEnumerations.CellRole.RowCrossHeaderValuesFromColumnDimension, PublicEnumerations.CellRole.CellColumnMeasure, PublicEnumerations.CellRole.CellColumnFunctionForGrid
                Return PublicEnumerations.PositionRole.RowCell
            Case PublicEnumerations.CellRole.CellRowDimension, PublicEnumerations.CellRole.ColumnCrossHeaderValuesFromRowDimension, PublicEnumerations.CellRole.CellRowMeasure, PublicEnumerations.CellRole.CellRowFunctionForGrid
                Return PublicEnumerations.PositionRole.ColumnCell
            Case PublicEnumerations.CellRole.CellCrossMeasure, PublicEnumerations.CellRole.CellCrossFunctionForGrid
                Return PublicEnumerations.PositionRole.MeasureOnTwoAxes
            Case PublicEnumerations.CellRole.CellRowTotal, PublicEnumerations.CellRole.CellRowTotalForCross
                Return PublicEnumerations.PositionRole.TotalLabelOnRowCell
            Case PublicEnumerations.CellRole.CellColumnTotal, PublicEnumerations.CellRole.CellColumnTotalForCross
                Return PublicEnumerations.PositionRole.TotalLabelOnColumnCell
            Case PublicEnumerations.CellRole.CellTotalCross
                Return PublicEnumerations.PositionRole.TotalLabelOnTwoAxes
            ' Column header roles, including the column spacing header, become
            ' TitleHorizontalColumnCell; the matching row header roles become
            ' TitleVerticalRowCell.
            Case PublicEnumerations.CellRole.CellHeaderColumnDimension, _
                PublicEnumerations.CellRole.CellHeaderColumnDimensionForCross, PublicEnumerations.CellRole.CellHeaderColumnMeasure, _
                PublicEnumerations.CellRole.CellColumnHeaderCrossMeasure, PublicEnumerations.CellRole.CellHeaderColumnFunctionForGrid, _
                PublicEnumerations.CellRole.CellColumnHeaderCrossFunctionForGrid, PublicEnumerations.CellRole.ColumnSpacingFieldHeader
                Return PublicEnumerations.PositionRole.TitleHorizontalColumnCell
            Case PublicEnumerations.CellRole.CellHeaderRowDimension, PublicEnumerations.CellRole.CellHeaderRowDimensionForCross, _
                PublicEnumerations.CellRole.CellHeaderRowMeasure, PublicEnumerations.CellRole.CellRowHeaderCrossMeasure, _
                PublicEnumerations.CellRole.CellHeaderRowFunctionForGrid, PublicEnumerations.CellRole.CellRowHeaderCrossFunctionForGrid, _
                PublicEnumerations.CellRole.RowSpacingFieldHeader
                Return PublicEnumerations.PositionRole.TitleVerticalRowCell
            Case PublicEnumerations.CellRole.CellHeadersVerticalSections
                Return PublicEnumerations.PositionRole.TitleSectionVert
            Case PublicEnumerations.CellRole.CellHeadersHorizontalSections
                Return PublicEnumerations.PositionRole.TitleSectionHoriz
            Case PublicEnumerations.CellRole.RowSpace
                Return PublicEnumerations.PositionRole.RowSpacing
            Case PublicEnumerations.CellRole.ColSpace
                Return PublicEnumerations.PositionRole.ColSpacing
            Case PublicEnumerations.CellRole.CellLabelRowTotal, PublicEnumerations.CellRole.CellLabelRowTotalForCross, _
                PublicEnumerations.CellRole.CellLabelColumnTotal, PublicEnumerations.CellRole.CellLabelColumnTotalForCross
                Return PublicEnumerations.PositionRole.NotAMember
            Case Else
                MessagingSystem.StoreMultilineErrorText("Unexpected CellRole")
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' Decides whether this cell counts as a total for a grid function. This is always true for
    ''' non-percentage functions; for percentages, only when the dimension the percentage refers to
    ''' is the last field of this cell's block dimension combination.
    ''' </summary>
    Public Function CellaIsTotaleRispettoADimensioneDiInterruzioneOSezione(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal ReportFieldGridFunction As ReportFieldGridFunction) As Boolean
        If ReportFieldGridFunction.FunctionForGrid.IsPercentage Then
            If ReportFieldGridFunction.FunctionForGrid.ReportFieldDimensionPercentuali Is BlockIdentifierRigaOColonnaoSezione(MessagingSystem, ReportFieldGridFunction).DimensionCombination.LastField Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Collects the grid function's value cells that a comparer built on the last field of this
    ''' cell's block dimension combination finds equal to this cell, scanning every key of
    ''' CelleValue in order.
    ''' </summary>
    Public Function ListaCelleCheInsistonoSuCellaTotale(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal ReportFieldGridFunction As ReportFieldGridFunction) As List(Of Cell)
        Dim Comparer_CellOnBlockIdentifierTroncato As New Comparer_CellOnBlockIdentifierTroncato(MessagingSystem, BlockIdentifierRigaOColonnaoSezione(MessagingSystem, ReportFieldGridFunction).DimensionCombination.LastField)
        Dim ListaCelleGridFunction As New List(Of Cell)
        For Each RowColCoordinate As RowColCoordinate In ReportFieldGridFunction.CelleValue.Keys
            Dim Cella As Cell = ReportFieldGridFunction.CelleValue.ValueFromKey(RowColCoordinate)
            If Comparer_CellOnBlockIdentifierTroncato.Compare(Cella, Me) = 0 Then
                ListaCelleGridFunction.Add(Cella)
            End If
        Next
        Return ListaCelleGridFunction

    End Function


End Class
