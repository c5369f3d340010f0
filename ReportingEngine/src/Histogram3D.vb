' Builds a 3D bar chart over its own coordinate system from the active row and column labels of
' the linked grid. CreaSolidiComponenti picks groups and series from MakeBlocksByColumn, sizes and
' rebuilds the floor and walls through CreaCoordinateSystem3DPrivato, then makes one Poliedro per
' numeric cell, placed by CentroDelPoliedro, scaled so the tallest value reaches
' MaxAbsoluteHeight, and shifted by half the floor size like the planes. The floor must be rebuilt
' first, because the shift reads its SizePianoXY. OpenChartSpecificProperties keeps one designer
' form per chart, and Restore re-establishes the settings and the height sort order.
Imports AppBasics
<Serializable()> _
Public Class Histogram3D
    Inherits LinkedChart3D

    ''' <summary>
    ''' Footprint of each bar, also the grid step used to lay out bars and size the floor.
    ''' </summary>
    Public SizeBasePoliedri As Size
    Public NumeroFacceLateraliPoliedri As Integer 'è il numero di facce laterali delle varie piramidi, che vale comunque anche per prismi e coni.
    Public ImpostazioniLinkedChart3DConCoordinateSystem As ImpostazioniLinkedChart3DConCoordinateSystem
    ''' <summary>
    ''' Start angle and sweep of the base section, handed unchanged to every bar.
    ''' </summary>
    Public AngoloRadiantiStart, AngoloRadiantiSweep As Double
    ''' <summary>
    ''' Combined by Xor into the transposed flag that decides which axis groups run along.
    ''' </summary>
    Public MapColumnsToX As Boolean, MakeBlocksByColumn As Boolean
    ''' <summary>
    ''' Not serialized; OpenChartSpecificProperties recreates it when missing or disposed.
    ''' </summary>
    <NonSerialized()> Public Histogram3DPropertiesForm As Histogram3DDesignerForm

    ''' <summary>
    ''' A bar chart over its own coordinate system: square bars (four sides turned by 45 degrees)
    ''' ordered by height, one block per column.
    ''' </summary>
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        ' True is also passed by Restore and RuntimeLinks_Histogram3D; keep them in step.
        MyBase.New(MultichartLinkedToGrid, True)

        Me.ImpostazioniLinkedChart3DConCoordinateSystem = New ImpostazioniLinkedChart3DConCoordinateSystem
        Me.SizeBasePoliedri = New Size(50, 50)
        Me.NumeroFacceLateraliPoliedri = 4
        Me.AngoloRadiantiStart = Math.PI / 4
        Me.AngoloRadiantiSweep = 2 * Math.PI
        Me.MakeBlocksByColumn = True
        Me.MapColumnsToX = True
        Me.TipoOrdinamentoSolidi = PublicEnumerations.TipoOrdinamentoSolidi.Altezza
        AssignDefaults()
    End Sub

    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()
    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        With DirectCast(RuntimeLinks, RuntimeLinks_Histogram3D)
            MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart3D(.MultichartLinkedToGrid, True, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
        End With
        ' Data saved without these settings gets defaults before CreaSolidiComponenti reads them.
        If Me.ImpostazioniLinkedChart3DConCoordinateSystem Is Nothing Then Me.ImpostazioniLinkedChart3DConCoordinateSystem = New ImpostazioniLinkedChart3DConCoordinateSystem
        ' The sort order is reapplied after the base restore, as the constructor does.
        Me.TipoOrdinamentoSolidi = PublicEnumerations.TipoOrdinamentoSolidi.Altezza
    End Sub

    Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As Form, ByVal ChartChanged_RemoteNotificationStatusChanged As EventHandler)
        ' Only one designer form per chart: an open one is brought forward instead of a second
        ' being made.
        If Histogram3DPropertiesForm Is Nothing OrElse Histogram3DPropertiesForm.IsDisposed Then
            Histogram3DPropertiesForm = New Histogram3DDesignerForm
            With Histogram3DPropertiesForm
                ' The form is bound to the grid link's Histogram3D, not necessarily to this
                ' instance.
                .Histogram3D = MultichartLinkedToGrid.Histogram3D
                .Histogram3D_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            Histogram3DPropertiesForm.Activate()
        End If
        ' Lets the form paint before control returns.
        Application.DoEvents()
    End Sub

    Public Function CentroDelPoliedro(ByVal SequenzialeRiga As Integer, ByVal SequenzialeColonna As Integer, ByVal MapSuX As Boolean) As Point
        With ImpostazioniLinkedChart3DConCoordinateSystem
            ' Example: margin 20, base 50 by 50, gap 10 and SequenzialeRiga 2 give 20 + 25 + 2 *
            ' 60 = 165; the Double sum is rounded into an Integer.
            Dim DeltaYBaseSingoloPoliedro As Integer = .MargineEsternoDimensioneRigaYZ + SizeBasePoliedri.Height / 2 + SequenzialeRiga * (SizeBasePoliedri.Height + .DistanzaPoliedriDimensioneRigaYZ)
            Dim DeltaXBaseSingoloPoliedro As Integer = .MargineEsternoDimensioneColonnaXZ + SizeBasePoliedri.Width / 2 + SequenzialeColonna * (SizeBasePoliedri.Width + .DistanzaPoliedriDimensioneColonnaXZ)
            ' MapSuX False swaps the axes, so series step along X and groups along Y.
            If MapSuX Then
                Return New Point(DeltaXBaseSingoloPoliedro, DeltaYBaseSingoloPoliedro)
            Else
                Return New Point(DeltaYBaseSingoloPoliedro, DeltaXBaseSingoloPoliedro)
            End If
        End With
    End Function


    Public Overrides Sub CreaSolidiComponenti(ByVal MessagingSystem As AppBasics.MessagingSystem)
		' Both label sets must be active; otherwise the scene keeps its previous solids.
		If MultichartLinkedToGrid.LabelReplicatedColActive Is Nothing OrElse MultichartLinkedToGrid.LabelReplicatedRowActive Is Nothing Then Exit Sub

		' Transposed when exactly one of the two flags is set; the value is passed as MapSuX to
		' CentroDelPoliedro.
		Dim MakeTransposedHistogram3D As Boolean = MakeBlocksByColumn Xor MapColumnsToX
		Dim LabelReplicateGroups As SortedListX(Of Integer, LabelReplicata)
		Dim LabelReplicateSeries As SortedListX(Of Integer, LabelReplicata)
		If MakeBlocksByColumn Then
			LabelReplicateGroups = MultichartLinkedToGrid.LabelReplicatedColActive
			LabelReplicateSeries = MultichartLinkedToGrid.LabelReplicatedRowActive
		Else
			LabelReplicateGroups = MultichartLinkedToGrid.LabelReplicatedRowActive
			LabelReplicateSeries = MultichartLinkedToGrid.LabelReplicatedColActive
		End If

		' Example: MaxAbsoluteHeight 300 and largest value 60 give 5, so a cell of 12 becomes a
		' bar 60 high; a zero maximum gives Infinity or NaN and falls back to 1.
		Dim MultiplierHeight As Double = ImpostazioniLinkedChart3DConCoordinateSystem.MaxAbsoluteHeight / MultichartLinkedToGrid.MaxValoriRappresentati
		If Double.IsInfinity(MultiplierHeight) OrElse Double.IsNaN(MultiplierHeight) Then MultiplierHeight = 1

		Dim NumeroSerie As Integer = LabelReplicateSeries.Count
		Dim NumeroGruppi As Integer = LabelReplicateGroups.Count
		Dim WidthTotale, HeightTotale As Integer
		With ImpostazioniLinkedChart3DConCoordinateSystem
			' Example with 3 groups, 4 series, margins 20, base 50 by 50 and gaps 10: width 40 +
			' 150 + 20 = 210, height 40 + 200 + 30 = 270.
			WidthTotale = 2 * .MargineEsternoDimensioneColonnaXZ + NumeroGruppi * SizeBasePoliedri.Width + (NumeroGruppi - 1) * .DistanzaPoliedriDimensioneColonnaXZ
			HeightTotale = 2 * .MargineEsternoDimensioneRigaYZ + NumeroSerie * SizeBasePoliedri.Height + (NumeroSerie - 1) * .DistanzaPoliedriDimensioneRigaYZ
		End With
		' Swapped exactly when CentroDelPoliedro swaps its axes, so the floor fits the bars: in
		' the example it becomes 270 by 210.
		If Not MakeTransposedHistogram3D Then
			Dim Temp As Integer = WidthTotale
			WidthTotale = HeightTotale
			HeightTotale = Temp
		End If

		' Must run before the bars, whose centring shift reads the SizePianoXY this sets.
		CreaCoordinateSystem3DPrivato(MessagingSystem, WidthTotale, HeightTotale)


		If EqualizeBlockSectors Then
			For Each ColLabelReplicata As LabelReplicata In LabelReplicateGroups.Values
				' Starts below any value so the first numeric cell sets the group maximum.
				ColLabelReplicata.MaxDiGruppo = -Double.MaxValue
				For Each RowLabelReplicata As LabelReplicata In LabelReplicateSeries.Values
					Dim PosizioneAtenaRicercata As RowColCoordinate
					If MakeBlocksByColumn Then
						' The key is always (grid row, grid column), so the label roles swap with
						' MakeBlocksByColumn.
						PosizioneAtenaRicercata = New RowColCoordinate(RowLabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente, ColLabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente)
					Else
						PosizioneAtenaRicercata = New RowColCoordinate(ColLabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente, RowLabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente)
					End If
					If MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ContainsKey(PosizioneAtenaRicercata) Then
						Dim CellaDaButtarDentro As Cell = MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ValueFromKey(PosizioneAtenaRicercata)
						If CellaDaButtarDentro.Value IsNot Nothing AndAlso IsNumeric(CellaDaButtarDentro.Value) Then
							ColLabelReplicata.MaxDiGruppo = Math.Max(ColLabelReplicata.MaxDiGruppo, CDbl(CellaDaButtarDentro.Value))
						End If
					End If
				Next
			Next
		End If

		ListaSolidiInScena3D = New List(Of Solido3D)
		Dim SequenzialeColonna As Integer = 0
		Dim SequenzialeRiga As Integer = 0
		For Each ColLabelReplicata As LabelReplicata In LabelReplicateGroups.Values
			If EqualizeBlockSectors Then
				' Each group scales its own tallest bar to MaxAbsoluteHeight; a group maximum of 0
				' falls back to 1.
				MultiplierHeight = ImpostazioniLinkedChart3DConCoordinateSystem.MaxAbsoluteHeight / ColLabelReplicata.MaxDiGruppo
				If Double.IsInfinity(MultiplierHeight) OrElse Double.IsNaN(MultiplierHeight) Then MultiplierHeight = 1
			End If
			For Each RowLabelReplicata As LabelReplicata In LabelReplicateSeries.Values
				Dim PosizioneAtenaRicercata As RowColCoordinate
				If MakeBlocksByColumn Then
					PosizioneAtenaRicercata = New RowColCoordinate(RowLabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente, ColLabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente)
				Else
					PosizioneAtenaRicercata = New RowColCoordinate(ColLabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente, RowLabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente)
				End If
				If MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ContainsKey(PosizioneAtenaRicercata) Then
					Dim CellaDaButtarDentro As Cell = MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ValueFromKey(PosizioneAtenaRicercata)

					'Creo un nuovo solido e lo metto in lista se la cella è usata dalle labels
					If CellaDaButtarDentro.Value IsNot Nothing AndAlso IsNumeric(CellaDaButtarDentro.Value) Then
						Dim NewPoliedro As New Poliedro(Me)
						With NewPoliedro
							.Centro = CentroDelPoliedro(SequenzialeRiga, SequenzialeColonna, MakeTransposedHistogram3D)
							.SizeSezione = SizeBasePoliedri
							' The multiplier is the overall one or, with EqualizeBlockSectors, the
							' one of the current group.
							.Altezza = CDbl(CellaDaButtarDentro.Value) * MultiplierHeight
							.AngoloRadiantiStartSezione = AngoloRadiantiStart
							.AngoloRadiantiSweepSezione = AngoloRadiantiSweep
							.NumeroFacceLateraliPoliedri = NumeroFacceLateraliPoliedri
							.NumeroSuddivisioniVerticali = 1
							.IncludiCentroInGenerazioneFacce = False
							.FacesProperties = DirectCast(Procedure.CloneObjectInMemory(FacesProperties), FacesProperties)
							' Continue For skips the increment at the end of the loop, so each
							' early exit advances SequenzialeRiga itself to keep later bars in
							' their slots.
							If .FacesProperties Is Nothing Then
								SequenzialeRiga += 1
								Continue For
							End If
							With .FacesProperties
								.ColoreBaseFacce = CellaDaButtarDentro.ColoreRisultanteComposizioneColoriLabels
							End With
							' Fills MatriceVerticiInCoordinateOmogeneeOriginale, which the shift
							' below moves.
							.CalcolaListeVerticiFaccePoliedro(True)

							Dim VettoreTrasl(2) As Double
							' Same centring as the planes in CreaPiano: for a 270 by 210 floor the
							' shift is (-135, -105, 0).
							VettoreTrasl(0) = -Me.CoordinateSystem3D.ImpostazioniCoordinateSystem3D.SizePianoXY.Width / 2
							VettoreTrasl(1) = -Me.CoordinateSystem3D.ImpostazioniCoordinateSystem3D.SizePianoXY.Height / 2
							VettoreTrasl(2) = 0

							Dim MatriceTrasl As Matrice = Procedures_3D.Operatore3D(VettoreTrasl, PublicEnumerations.TipoTrasformazione3D.TrasformazioneTraslazione)
							' If no operator is returned, the bar keeps its unshifted vertices.
							If MatriceTrasl IsNot Nothing Then
								.MatriceVerticiInCoordinateOmogeneeOriginale = MatriceTrasl.Premoltiplica(.MatriceVerticiInCoordinateOmogeneeOriginale)
							End If

							If .MatriceVerticiInCoordinateOmogeneeOriginale Is Nothing Then
								SequenzialeRiga += 1
								Continue For
							End If
						End With

						ListaSolidiInScena3D.Add(NewPoliedro)
					End If
				End If
				' Also reached for missing or non-numeric cells, so they leave an empty slot
				' instead of closing the gap.
				SequenzialeRiga += 1
			Next
			SequenzialeColonna += 1
			' Series positions restart for each group.
			SequenzialeRiga = 0
		Next
	End Sub

	''' <summary>
	''' Rebuilds the planes of this chart's own coordinate system over the bar grid. The walls are
	''' AltezzaRiferimentoCartesianoRispettoMaxAbsoluteHeight percent of MaxAbsoluteHeight high.
	''' </summary>
	Private Sub CreaCoordinateSystem3DPrivato(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal LunghezzaAsseX As Integer, ByVal LunghezzaAsseY As Integer)
		' Created on first use and reused afterwards; CreaPiani replaces its planes each time.
		If Me.CoordinateSystem3D Is Nothing Then Me.CoordinateSystem3D = New CoordinateSystem3D(Me)
		With ImpostazioniLinkedChart3DConCoordinateSystem
			' Example: MaxAbsoluteHeight 300 and 110 percent give walls 330 high.
			Me.CoordinateSystem3D.CreaPiani(LunghezzaAsseX, LunghezzaAsseY, .MaxAbsoluteHeight * .AltezzaRiferimentoCartesianoRispettoMaxAbsoluteHeight / 100)
		End With
	End Sub

	''' <summary>
	''' Tells the restore step to build RuntimeLinks_Histogram3D, the type Restore casts to.
	''' </summary>
	Public Overrides ReadOnly Property RestoreLinksType() As System.Type
		Get
			Return GetType(RuntimeLinks_Histogram3D)
		End Get
	End Property

End Class

Public Class RuntimeLinks_Histogram3D
	Inherits RuntimeLinks_LinkedChart3D

	Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode))
		MyBase.New(MultichartLinkedToGrid, True, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
	End Sub

End Class
