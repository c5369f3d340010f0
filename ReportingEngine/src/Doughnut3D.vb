Imports AppBasics
''' <summary>
''' Doughnut chart over the grid cells. Its solids are always ordered by area.
''' </summary>
<Serializable()> _
Public Class Doughnut3D
	Inherits LinkedChart3D

	Public AngoloInizioDoughnut As Double
	''' <summary>
	''' Radians, so 2π sweeps the whole ring.
	''' </summary>
	Public TotalSweepAngle As Double = Math.PI * 2 'Pi vale 180 °
	Public NumeroFacceSuSezione As Integer = 6
	Public TotaleFacceLaterali As Integer = 100
	Public LunghezzaSezioneX As Integer = 150
	Public LunghezzaSezioneY As Integer = 150
	Public RaggioInterno As Integer = 150
	Public MakeBlocksByColumn As Boolean = True
	Public DistanzaTraSettori_Percentuale As Double = 0.0
	Public DistanzaTraBlocchi_Percentuale As Double = 3.0
	<NonSerialized()> Public Doughnut3DPropertiesForm As DoughnutEditorForm

	Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
		MyBase.New(MultichartLinkedToGrid, False)
		TipoOrdinamentoSolidi = PublicEnumerations.TipoOrdinamentoSolidi.Area
		AssignDefaults()
	End Sub

	Public Overrides Sub AssignDefaults()
		MyBase.AssignDefaults()
	End Sub

	Public Overrides Sub Backup()
		MyBase.Backup()
	End Sub

	Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
		With DirectCast(RuntimeLinks, RuntimeLinks_Doughnut3D)
			MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart3D(.MultichartLinkedToGrid, False, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
		End With

		' Set again after a load, so the saved ordering never overrides Area.
		Me.TipoOrdinamentoSolidi = PublicEnumerations.TipoOrdinamentoSolidi.Area

	End Sub

	Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As Form, ByVal ChartChanged_RemoteNotificationStatusChanged As EventHandler)
		' One properties window per chart. A closed (disposed) window is recreated and an open one
		' is brought forward.
		If Doughnut3DPropertiesForm Is Nothing OrElse Doughnut3DPropertiesForm.IsDisposed Then
			Doughnut3DPropertiesForm = New DoughnutEditorForm
			With Doughnut3DPropertiesForm
				.Doughnut3D = MultichartLinkedToGrid.Doughnut3D
				.Doughnut3D_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
				.Owner = OwnerForm
				.Show()
			End With
		Else
			Doughnut3DPropertiesForm.Activate()
		End If
		' Processes pending messages so the window paints before control returns.
		Application.DoEvents()
	End Sub

	''' <summary>
	''' One ring sector (a Toro swept about its axis) per numeric cell, laid round the ring as the
	''' slices of a pie: blocks from MakeBlocksByColumn, sweeps proportional to the values, or each
	''' block filling the same angle with EqualizeBlockSectors, and gaps between sectors and blocks as
	''' a percentage of the represented total. The section is LunghezzaSezioneX by LunghezzaSezioneY
	''' with NumeroFacceSuSezione sides and starts RaggioInterno from the axis; each sector takes the
	''' colour of its cell. The ring is built about the X axis and turned a quarter about Y, so it lies
	''' on the XY plane like the pie. Without both active label sets nothing is rebuilt.
	''' </summary>
	Public Overrides Sub CreaSolidiComponenti(ByVal MessagingSystem As MessagingSystem)
		With MultichartLinkedToGrid
			If .LabelReplicatedColActive Is Nothing OrElse .LabelReplicatedRowActive Is Nothing Then Exit Sub

			Dim LabelsBlocchi, LabelsSettori As SortedListX(Of Integer, LabelReplicata)
			If MakeBlocksByColumn Then
				LabelsBlocchi = .LabelReplicatedColActive
				LabelsSettori = .LabelReplicatedRowActive
			Else
				LabelsBlocchi = .LabelReplicatedRowActive
				LabelsSettori = .LabelReplicatedColActive
			End If

			Dim DistanzaTraSettori As Double = DistanzaTraSettori_Percentuale * .SommaValoriRappresentati / 100
			Dim DistanzaTraBlocchi As Double = DistanzaTraBlocchi_Percentuale * .SommaValoriRappresentati / 100
			Dim NumeroSpaziatoriBlocchi, NumeroSpaziatoriSettori As Integer
			Dim SpazioTraBlocchi, SpazioTraSettori, SpazioResiduoPerBlocco, Coefficiente, SweepCostante As Double
			AppBasics.Procedures_Graphics.Compute(.InsiemeDiCelleInChartSezionato.Count, LabelsBlocchi.Count, .SommaValoriRappresentati, DistanzaTraSettori, DistanzaTraBlocchi, TotalSweepAngle, 2 * Math.PI, _
												  NumeroSpaziatoriBlocchi, NumeroSpaziatoriSettori, SpazioTraBlocchi, SpazioTraSettori, SpazioResiduoPerBlocco, Coefficiente, SweepCostante)
			Dim MatriceRotazioneY As Matrice = Procedures_3D.Operatore3D(New Double() {90}, PublicEnumerations.TipoTrasformazione3D.RotazioneIntornoAssey)

			ListaSolidiInScena3D = New List(Of Solido3D)
			Dim AngoloStart As Double = AngoloInizioDoughnut
			For Each LabelBlocco As LabelReplicata In LabelsBlocchi.Values
				Dim CoefficienteBlocco As Double = Coefficiente
				If EqualizeBlockSectors Then
					LabelBlocco.TotaleDiGruppo = 0
					For Each LabelSettore As LabelReplicata In LabelsSettori.Values
						Dim Cella As Cell = CellaDelSettore(MakeBlocksByColumn, LabelBlocco, LabelSettore)
						If Cella IsNot Nothing Then LabelBlocco.TotaleDiGruppo += CDbl(Cella.Value)
					Next
					AppBasics.Procedures_Graphics.ComputeLocal(NumeroSpaziatoriBlocchi, LabelsSettori.Count, TotalSweepAngle, LabelBlocco.TotaleDiGruppo, 2 * Math.PI, SpazioResiduoPerBlocco, SpazioTraSettori, CoefficienteBlocco)
				End If

				For Each LabelSettore As LabelReplicata In LabelsSettori.Values
					Dim Cella As Cell = CellaDelSettore(MakeBlocksByColumn, LabelBlocco, LabelSettore)
					If Cella Is Nothing Then Continue For
					Dim Sweep As Double = CDbl(Cella.Value) * CoefficienteBlocco
					If Sweep > 0 Then
						Dim Settore As New Toro(Me)
						With Settore
							.CentroEllisseGeneratrice = New PointF(0, CSng(RaggioInterno + LunghezzaSezioneY / 2))
							.SizeEllisseGeneratrice = New SizeF(LunghezzaSezioneX, LunghezzaSezioneY)
							.NumeroFacceLateraliPoliedri = NumeroFacceSuSezione
							' The sides of the whole ring are shared out by sweep.
							.AmpiezzaPreferitaSuddivisioneInRadianti = 2 * Math.PI / Math.Max(1, TotaleFacceLaterali)
							.AngoloRadiantiStartRivoluzione = AngoloStart
							.AngoloRadiantiSweepRivoluzione = Sweep
							.OmettiFacceTopBottom = False
							.FacesProperties = DirectCast(Procedure.CloneObjectInMemory(FacesProperties), FacesProperties)
							If .FacesProperties Is Nothing Then
								AngoloStart += Sweep + SpazioTraSettori
								Continue For
							End If
							.FacesProperties.ColoreBaseFacce = Cella.ColoreRisultanteComposizioneColoriLabels
							.CalcolaListeVerticiFacceToro()
							.MatriceVerticiInCoordinateOmogeneeOriginale = MatriceRotazioneY.Premoltiplica(.MatriceVerticiInCoordinateOmogeneeOriginale)
						End With
						ListaSolidiInScena3D.Add(Settore)
					End If
					AngoloStart += Sweep + SpazioTraSettori
				Next
				' Blocks are parted by the block gap alone.
				AngoloStart += SpazioTraBlocchi - SpazioTraSettori
			Next
		End With
	End Sub

	Public Overrides ReadOnly Property RestoreLinksType() As System.Type
		Get
			Return GetType(RuntimeLinks_Doughnut3D)
		End Get
	End Property


End Class

Public Class RuntimeLinks_Doughnut3D
	Inherits RuntimeLinks_LinkedChart3D

	Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of System.Windows.Forms.TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of System.Windows.Forms.TreeNode))
		MyBase.New(MultichartLinkedToGrid, False, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
	End Sub

End Class
