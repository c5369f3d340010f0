''' <summary>
''' The grid designer (Slice and Dice), driven through its own buttons as the program
''' opens it on a new grid, on two related tables that the test makes in a schema of its own on
''' the database TORVIREL_PG names, and drops at the end.
''' </summary>
Public Class GridDesignerTests
    Inherits SchemaDiProva

    Public Sub New()
        MyBase.New("tvgrid_")
        Esegui("CREATE TABLE " & Schema & ".customers (id integer PRIMARY KEY, city varchar(40))")
        Esegui("CREATE TABLE " & Schema & ".orders (id integer PRIMARY KEY, customer_id integer REFERENCES " & Schema & ".customers (id), product varchar(40), amount numeric(10,2))")
        For Each Cliente As Object() In {New Object() {1, "Milano"}, New Object() {2, "Roma"}, New Object() {3, "Milano"}}
            Esegui("INSERT INTO " & Schema & ".customers VALUES (@p0, @p1)", Cliente)
        Next
        For Each Ordine As Object() In {New Object() {1, 1, "Pen", 10.5D}, New Object() {2, 1, "Book", 20D}, New Object() {3, 2, "Pen", 5.25D}, New Object() {4, 3, "Book", 12D}, New Object() {5, 1, "Pen", 4D}}
            Esegui("INSERT INTO " & Schema & ".orders VALUES (@p0, @p1, @p2, @p3)", Ordine)
        Next
    End Sub

    Private Shared Function Controllo(Of T As Control)(Form As Form, Nome As String) As T
        Return DirectCast(Form.Controls.Find(Nome, True).Single, T)
    End Function

    ''' <summary>
    ''' Selects a field among the available objects and adds it to a component with its Add button.
    ''' </summary>
    Private Shared Sub Aggiungi(Form As Form, Scheda As Integer, Albero As String, Nome As String, Pulsante As String)
        Controllo(Of TabControl)(Form, "TabControlOggettiReport").SelectedIndex = Scheda
        With Controllo(Of TreeView)(Form, Albero)
            .SelectedNode = .Nodes.Cast(Of TreeNode).Single(Function(N) N.Text = Nome)
        End With
        Controllo(Of Button)(Form, Pulsante).PerformClick()
    End Sub

    ''' <summary>
    ''' City to the Vertical components, product to the Horizontal ones, amount to the Cross.
    ''' </summary>
    Private Shared Sub CittaProdottoImporto(Slice As SliceAndDiceForm)
        Aggiungi(Slice, 0, "TreeViewDimensions", "city", "ButtonAddTreeViewVariabiliColonne")
        Aggiungi(Slice, 0, "TreeViewDimensions", "product", "ButtonAddTreeViewVariabiliRighe")
        Aggiungi(Slice, 1, "TreeViewMeasures", "amount", "ButtonAddTreeViewVariabiliCross")
    End Sub

    Private Shared Sub Genera(Slice As SliceAndDiceForm)
        Controllo(Of Button)(Slice, "ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay").PerformClick()
    End Sub

    Private Shared Function Valori(Griglia As ReportGridVisual, Tipo As CellValueType) As Decimal()
        Return Griglia.CelleReportGrid.Values.Where(Function(C) C.CellValueType = Tipo).Select(Function(C) Convert.ToDecimal(C.Value)).OrderBy(Function(V) V).ToArray
    End Function

    ''' <summary>
    ''' A new grid on the join, with its grid designer open as the report designer opens it.
    ''' </summary>
    Private Function ApriSliceAndDice() As SliceAndDiceForm
        Dim Griglia As New ReportGridVisual(Ms, ProgramObjectsManagement.CreateNewReportDocument(Ms, Nothing), DataSourceSu("SELECT c.city, o.product, o.amount FROM " & Schema & ".customers c JOIN " & Schema & ".orders o ON o.customer_id = c.id"))
        Dim Slice As New SliceAndDiceForm With {.ReportGridVisual = Griglia}
        Griglia.SliceAndDiceForm = Slice
        Slice.Show()
        Return Slice
    End Function

    Private Shared Function Nomi(Form As Form, Albero As String) As String()
        Return Controllo(Of TreeView)(Form, Albero).Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).ToArray
    End Function

    <Fact>
    Public Sub SliceAndDice_CityProductAmount_GivesTheSumsOfTheJoin_AndClosingCarriesThePlacement()
        Dim Slice As SliceAndDiceForm = ApriSliceAndDice()
        Dim Griglia As ReportGridVisual = Slice.ReportGridVisual

        ' Nothing placed: the designer's own message, and no cells.
        Genera(Slice)
        Assert.Empty(Griglia.CelleReportGrid)
        Assert.StartsWith(vbCrLf & "Nothing to generate.", Slice.OwnedForms.OfType(Of StoredLogTextForm).Single.StringaEDrawStyle.Stringa)

        CittaProdottoImporto(Slice)
        Genera(Slice)

        ' SELECT city, product, sum(amount) ... GROUP BY city, product, then the totals by city, by
        ' product and the grand total.
        Assert.Equal(New Decimal() {5.25D, 14.5D, 32D}, Valori(Griglia, CellValueType.DatoDiMeasure))
        Assert.Equal(New Decimal() {5.25D, 19.75D, 32D, 46.5D, 51.75D}, Valori(Griglia, CellValueType.DatoDiMeasureTotal))
        Assert.Contains(Griglia.CelleReportGrid.Values, Function(C) C.CellValueType = CellValueType.NoRecord)

        ' Product taken out and the window closed: the grid is generated again, by city only.
        With Controllo(Of TreeView)(Slice, "TreeViewVariabiliRighe")
            .SelectedNode = .Nodes(0)
        End With
        Controllo(Of Button)(Slice, "ButtonRemoveTreeViewVariabiliRighe").PerformClick()
        Slice.Close()
        Assert.Equal(New Decimal() {5.25D, 46.5D}, Valori(Griglia, CellValueType.DatoDiMeasure))
        Assert.Equal("product", Griglia.ReportGridEngine.OggettiFieldReportDimensionsInusate.OrderedSequence.Last.UserName)
    End Sub

    <Fact>
    Public Sub Components_SectionsTakeOnlyDimensions_AndARemovedFieldGoesBackToItsKind()
        Using Slice As SliceAndDiceForm = ApriSliceAndDice()
            Controllo(Of CheckBox)(Slice, "CheckBoxVerticalSections").Checked = True
            Aggiungi(Slice, 1, "TreeViewMeasures", "amount", "ButtonAddTreeViewVerticalSection")
            Assert.Empty(Nomi(Slice, "TreeViewOggettiFieldReportVerticalSection"))
            Aggiungi(Slice, 0, "TreeViewDimensions", "city", "ButtonAddTreeViewVerticalSection")
            Assert.Equal({"city"}, Nomi(Slice, "TreeViewOggettiFieldReportVerticalSection"))

            ' With the Dimensions shown, a measure taken out of the Cross goes back to the Measures.
            Aggiungi(Slice, 1, "TreeViewMeasures", "amount", "ButtonAddTreeViewVariabiliCross")
            Controllo(Of TabControl)(Slice, "TabControlOggettiReport").SelectedIndex = 0
            With Controllo(Of TreeView)(Slice, "TreeViewVariabiliCross")
                .SelectedNode = .Nodes(0)
            End With
            Controllo(Of Button)(Slice, "ButtonRemoveTreeViewVariabiliCross").PerformClick()
            Assert.Equal({"amount"}, Nomi(Slice, "TreeViewMeasures"))
            Assert.Equal({"product"}, Nomi(Slice, "TreeViewDimensions"))

            ' Hiding the section gives its dimension back.
            Controllo(Of CheckBox)(Slice, "CheckBoxVerticalSections").Checked = False
            Assert.Equal({"product", "city"}, Nomi(Slice, "TreeViewDimensions"))
        End Using
    End Sub

    ''' <summary>
    ''' Generated again after a new order: the column whose edge the user dragged keeps its width,
    ''' every other column holds its widest new value whole.
    ''' </summary>
    <Fact>
    Public Sub GenerateAgain_KeepsADraggedWidth_AndFitsTheOtherColumnsToTheirNewValues()
        Using Slice As SliceAndDiceForm = ApriSliceAndDice()
            Dim Griglia As ReportGridVisual = Slice.ReportGridVisual
            CittaProdottoImporto(Slice)
            Genera(Slice)
            Dim ColonnaBook As Integer = Griglia.CelleReportGrid.Values.Single(Function(C) C.CellValueType <> CellValueType.ReportFieldHeader AndAlso "Book".Equals(C.Value)).RowColCoordinate.Col
            Dim Appiglio As New AppiglioVerticale With {.ReportGridVisual = Griglia, .ColonnaGridLeft = Griglia.ColonneGrid.OrderedSequence(ColonnaBook)}
            Appiglio.Move(Ms, 25)
            Dim LarghezzaTrascinata As Integer = Griglia.ColonneGrid.OrderedSequence(ColonnaBook).LarghezzaMax

            Esegui("INSERT INTO " & Schema & ".orders VALUES (6, 2, 'Pen', 98765.43)")
            Genera(Slice)

            Assert.Contains(98770.68D, Valori(Griglia, CellValueType.DatoDiMeasure))
            Assert.Equal(LarghezzaTrascinata, Griglia.ColonneGrid.OrderedSequence(ColonnaBook).LarghezzaMax)
            For Each Cella As Cell In Griglia.CelleReportGrid.Values.Where(Function(C) C.RowColCoordinate.Col <> ColonnaBook)
                With Cella.DrawStyleUsato
                    Assert.True(Cella.ColonnaGrid.LarghezzaMax >= 2 * .CellBorderSize + .CellPaddingLeft + Cella.NecessaryWidth(Ms) + .CellPaddingRight, Cella.TextualValueDisplayedInCell_Create(Ms, False))
                End With
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A spacer inserted from the menu of the Vertical components, before city, takes a column of
    ''' its own: its header cell, in the row of the field names, just left of city's.
    ''' </summary>
    <Fact>
    Public Sub Spacer_InsertedBeforeCity_TakesAColumnOfItsOwn()
        Using Slice As SliceAndDiceForm = ApriSliceAndDice()
            Dim Griglia As ReportGridVisual = Slice.ReportGridVisual
            CittaProdottoImporto(Slice)
            ' The right button on city, then Insert Spacer from the menu it opens.
            Dim Colonne As TreeView = Controllo(Of TreeView)(Slice, "TreeViewVariabiliColonne")
            Colonne.SelectedNode = Colonne.Nodes(0)
            Dim Premuto As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Premuto.Invoke(Colonne, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
            Colonne.ContextMenuStrip.Items("ToolStripMenuItemInsertSpacer").PerformClick()
            Assert.Equal({"Spacer", "city"}, Nomi(Slice, "TreeViewVariabiliColonne").Select(Function(N) N.TrimEnd("0123456789".ToCharArray)).ToArray)
            Genera(Slice)

            Dim Spaziatore As Cell = Griglia.CelleReportGrid.Values.Single(Function(C) C.CellRole = CellRole.CellSpacerObjectColHeader)
            Dim City As Cell = Griglia.CelleReportGrid.Values.Single(Function(C) C.CellRole = CellRole.CellHeaderColumnDimension)
            Assert.Equal({City.RowColCoordinate.Row, City.RowColCoordinate.Col - 1}, {Spaziatore.RowColCoordinate.Row, Spaziatore.RowColCoordinate.Col})
            Assert.Equal(New Decimal() {5.25D, 14.5D, 32D}, Valori(Griglia, CellValueType.DatoDiMeasure))
        End Using
    End Sub

    ''' <summary>
    ''' A grid function made with New among the available objects, with its editor open, given a
    ''' function as the function selector stores one.
    ''' </summary>
    Private Shared Function NuovaGridFunction(Slice As SliceAndDiceForm, Chiave As String, Codice As String) As GridFunctionFieldEditorForm
        Controllo(Of TabControl)(Slice, "TabControlOggettiReport").SelectedIndex = 3
        Controllo(Of Button)(Slice, "ButtonNewObject").PerformClick()
        Dim Editor As GridFunctionFieldEditorForm = Slice.OwnedForms.OfType(Of GridFunctionFieldEditorForm).Last
        Dim Funzione As New FunctionForGrid With {.ReportGridVisual = Slice.ReportGridVisual, .KeyName_FunctionForGrid = Chiave, .UserName_FunctionForGrid = Chiave,
            .CodiceInternoFunzione = "Public Function GridFunction(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell) As Object" & vbLf & "Return " & Codice & vbLf & "End Function"}
        Slice.ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.Add(Chiave, Funzione)
        Editor.ReportField.FunctionForGridKeyName = Chiave
        Return Editor
    End Function

    Private Shared Function ValoriDi(Campo As ReportFieldGridFunction) As Decimal()
        Return Campo.CelleValue.Keys.Select(Function(K) Convert.ToDecimal(Campo.CelleValue.ValueFromKey(K).Value)).OrderBy(Function(V) V).ToArray
    End Function

    ''' <summary>
    ''' A grid function made with New among the available objects, given a function reading amount
    ''' after its first total was made, a second total added in its totals editor and set to the
    ''' predefined Mean, then placed with amount on the Vertical components: each city gets twice its
    ''' amount, the first total twice amount's total, the second, with no grid function of its
    ''' own, the mean of the city cells.
    ''' </summary>
    <Fact>
    Public Sub GridFunction_MadeWithNew_IsGeneratedWithItsTotals()
        Using Slice As SliceAndDiceForm = ApriSliceAndDice()
            Dim Griglia As ReportGridVisual = Slice.ReportGridVisual
            Aggiungi(Slice, 0, "TreeViewDimensions", "city", "ButtonAddTreeViewVariabiliColonne")
            Aggiungi(Slice, 1, "TreeViewMeasures", "amount", "ButtonAddTreeViewVariabiliColonne")
            Dim Editor As GridFunctionFieldEditorForm = NuovaGridFunction(Slice, "FUN1", "Cell.Field(""amount"") * 2")
            Editor.ButtonTotals_Click_IC()
            Dim Totali As GridFunctionFieldTotalsEditorForm = Editor.OwnedForms.OfType(Of GridFunctionFieldTotalsEditorForm).Single
            Totali.ButtonAddTotal_Click_IC()
            Ok(Totali)
            ' The second total, as its Predefined aggregate button and selector store Mean.
            With Editor.ReportField.TotalForGridFunctions.OrderedSequence(1)
                .UseGridFunction = False
                .FunctionForAggregationKeyName = "Mean"
                .FunctionForGridKeyName = Nothing
            End With
            Ok(Editor)
            Aggiungi(Slice, 3, "TreeViewGridFunctions", "Grid function", "ButtonAddTreeViewVariabiliColonne")
            Genera(Slice)

            Dim Celle = Function(Indice As Integer) Griglia.CelleReportGrid.Values.Where(Function(C) C.TotalForGridFunction Is Editor.ReportField.TotalForGridFunctions.OrderedSequence(Indice) AndAlso C.CellValueType <> CellValueType.TotalNameGridFunction).Select(Function(C) Convert.ToDecimal(C.Value))
            Assert.Equal(New Decimal() {10.5D, 93D}, ValoriDi(Editor.ReportField))
            Assert.Equal({103.5D}, Celle(0))
            Assert.Equal({51.75D}, Celle(1))
        End Using
    End Sub

    ''' <summary>
    ''' A second grid function reading the first with Cell.Field, both placed with city and amount
    ''' on the Horizontal components: its cells and its total read the first function's, and so
    ''' does each cell of amount.
    ''' </summary>
    <Fact>
    Public Sub GridFunction_ReadingAnotherOnTheHorizontalComponents_ReadsItsCellsAndItsTotal()
        Using Slice As SliceAndDiceForm = ApriSliceAndDice()
            Aggiungi(Slice, 0, "TreeViewDimensions", "city", "ButtonAddTreeViewVariabiliRighe")
            Aggiungi(Slice, 1, "TreeViewMeasures", "amount", "ButtonAddTreeViewVariabiliRighe")
            Ok(NuovaGridFunction(Slice, "FUN1", "Cell.Field(""amount"") * 2"))
            Dim Editor As GridFunctionFieldEditorForm = NuovaGridFunction(Slice, "FUN2", "Cell.Field(""Grid function"") + 1")
            Ok(Editor)
            Dim Secondo As ReportFieldGridFunction = Editor.ReportField
            Aggiungi(Slice, 3, "TreeViewGridFunctions", "Grid function", "ButtonAddTreeViewVariabiliRighe")
            Aggiungi(Slice, 3, "TreeViewGridFunctions", Secondo.UserName, "ButtonAddTreeViewVariabiliRighe")
            Genera(Slice)

            Assert.Equal(New Decimal() {11.5D, 94D}, ValoriDi(Secondo))
            Dim Totale As TotalForGridFunction = Secondo.TotalForGridFunctions.OrderedSequence(0)
            Assert.Equal({104.5D}, Totale.CelleTotali.Keys.Select(Function(K) Convert.ToDecimal(Totale.CelleTotali.ValueFromKey(K).Value)))
            ' A cell of amount, on the same components, reads the first function's cell too.
            Dim Importo As ReportField = Slice.ReportGridVisual.ReportGridEngine.OggettiFieldReport.Values.Single(Function(F) F.UserName = "amount")
            Assert.Equal(New Decimal() {10.5D, 93D}, Importo.CelleValue.Keys.Select(Function(K) Convert.ToDecimal(Importo.CelleValue.ValueFromKey(K).Field("Grid function"))).OrderBy(Function(V) V))
        End Using
    End Sub

    ''' <summary>
    ''' City and product on the Vertical components: the two Milano cells, one above the other, are
    ''' fused into one, as city asks by default; unset, city's cells stand apart again.
    ''' </summary>
    <Fact>
    Public Sub UnifyAdjacentCells_FusesTheEqualCityCells_AndUnsetLeavesThemApart()
        Using Slice As SliceAndDiceForm = ApriSliceAndDice()
            Dim Griglia As ReportGridVisual = Slice.ReportGridVisual
            Aggiungi(Slice, 0, "TreeViewDimensions", "city", "ButtonAddTreeViewVariabiliColonne")
            Aggiungi(Slice, 0, "TreeViewDimensions", "product", "ButtonAddTreeViewVariabiliColonne")
            Aggiungi(Slice, 1, "TreeViewMeasures", "amount", "ButtonAddTreeViewVariabiliCross")
            Genera(Slice)
            Dim Milano As Cell() = Griglia.CelleReportGrid.Values.Where(Function(C) C.CellValueType = CellValueType.DatoDiDimensione AndAlso "Milano".Equals(C.Value)).ToArray
            Assert.Equal(2, Milano.Length)
            Assert.Same(Milano(0).FusionOfCells, Milano(1).FusionOfCells)
            Assert.Equal(2, Milano(0).FusionOfCells.RowColCoordinatesInFusione.Count)
            Assert.DoesNotContain(Griglia.CelleReportGrid.Values, Function(C) C.FusionOfCells IsNot Nothing AndAlso Not "Milano".Equals(C.Value))

            Griglia.ReportGridEngine.OggettiFieldReport.Values.Single(Function(F) F.UserName = "city").UnifyAdjacentCellsWithEqualValues = False
            Genera(Slice)
            Assert.DoesNotContain(Griglia.CelleReportGrid.Values, Function(C) C.FusionOfCells IsNot Nothing)
        End Using
    End Sub

    ''' <summary>
    ''' A grid function 1 / (amount - 5.25) made a percentage, placed with city and amount on the
    ''' Vertical components: Roma's cell is infinite and stays out of the sum, so Milano's share is
    ''' the whole, 100.
    ''' </summary>
    <Fact>
    Public Sub PercentageGridFunction_WithAnInfiniteCell_GivesTheOtherItsShare()
        Using Slice As SliceAndDiceForm = ApriSliceAndDice()
            Aggiungi(Slice, 0, "TreeViewDimensions", "city", "ButtonAddTreeViewVariabiliColonne")
            Aggiungi(Slice, 1, "TreeViewMeasures", "amount", "ButtonAddTreeViewVariabiliColonne")
            Dim Editor As GridFunctionFieldEditorForm = NuovaGridFunction(Slice, "FUN1", "1 / (Cell.Field(""amount"") - 5.25)")
            Slice.ReportGridVisual.ReportGridPreferences.FunctionForGridCollection("FUN1").IsPercentage = True
            Ok(Editor)
            Aggiungi(Slice, 3, "TreeViewGridFunctions", "Grid function", "ButtonAddTreeViewVariabiliColonne")
            Genera(Slice)

            Dim Celle As Cell() = Editor.ReportField.CelleValue.Keys.Select(Function(K) Editor.ReportField.CelleValue.ValueFromKey(K)).ToArray
            Assert.Equal(New CellValueType() {CellValueType.InfinitoNonDefinito, CellValueType.Value}, Celle.Select(Function(C) C.CellValueType).OrderByDescending(Function(T) T).ToArray)
            Assert.Equal(100D, Convert.ToDecimal(Celle.Single(Function(C) C.CellValueType = CellValueType.Value).Value))
        End Using
    End Sub

End Class
