' Builds a 3D pie from the grid: each positive numeric cell becomes a wedge solid placed round the
' circle in block and sector order. The wedges then go through LinkedChart3D's scene computation
' and drawing. The chart has no coordinate system, and construction and Restore both force face
' ordering by centre distance from the view. The editor form is opened once and reactivated while
' it lives.
Imports GDIRoutines.ProceduresMath
Imports AppBasics
Imports AppBasics.VariabiliGlobali
Imports AppBasics.PublicEnumerations
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary


<Serializable()> Public Class Pie3D
    Inherits LinkedChart3D


    ''' <summary>
    ''' Angle of the first wedge, passed as AngoloRadiantiStartSezione, so it is read in radians.
    ''' </summary>
    Public AngoloInizioPie As Double = 0
    ''' <summary>
    ''' Angle the whole pie may cover, handed to the spacing computation together with a full
    ''' circle.
    ''' </summary>
    Public TotalSweepAngle As Double = 2 * System.Math.PI
    ''' <summary>
    ''' Sides the full circle would have: a wedge with a sweep of π/2 gets Ceiling(100 × 0.25) = 25
    ''' sides, and any positive sweep gets at least 1.
    ''' </summary>
    Public TotaleFacceLaterali As Integer = 100


    ''' <summary>
    ''' Passed as SizeSezione of every wedge.
    ''' </summary>
    Public LunghezzaAsseX As Integer = 500
    Public LunghezzaAsseY As Integer = 500

    ''' <summary>
    ''' Height of every wedge; all wedges stand on Quotabase 0.
    ''' </summary>
    Public Spessore As Integer = 90

    ''' <summary>
    ''' When True, grid columns are blocks and rows are sectors; when False the roles swap.
    ''' </summary>
    Public MakeBlocksByColumn As Boolean = True


    Public DistanzaDaCentro As Integer = 0
    ''' <summary>
    ''' Gaps in value units, as a percentage of SommaValoriRappresentati: with a total of 200, the
    ''' block default of 3 gives a gap of 6 before the spacing computation.
    ''' </summary>
    Public DistanzaTraSettori_Percentuale As Double = 0
    Public DistanzaTraBlocchi_Percentuale As Double = 3

    ''' <summary>
    ''' Not serialized; reused while it is open and not disposed.
    ''' </summary>
    <NonSerialized()> Public Pie3DPropertiesForm As Pie3DEditorForm


    ''' <summary>
    ''' The base is built without a coordinate system; AssignDefaults then creates FacesProperties
    ''' through the base chain.
    ''' </summary>
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        MyBase.New(MultichartLinkedToGrid, False)


        TipoOrdinamentoSolidi = AppBasics.PublicEnumerations.TipoOrdinamentoSolidi.OrdinamentoFacceSecondoDistanzaDelCentroDallaVisuale
        AssignDefaults()


    End Sub


    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()

    End Sub


    Public Overrides Sub Backup()
        MyBase.Backup()

    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim RuntimeLinks_Pie3D As RuntimeLinks_Pie3D = CType(RuntimeLinks, RuntimeLinks_Pie3D)
        With RuntimeLinks_Pie3D
            ' Always passes False, so Restore never creates a coordinate system for a pie.
            MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart3D(.MultichartLinkedToGrid, False, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))

        End With

        TipoOrdinamentoSolidi = AppBasics.PublicEnumerations.TipoOrdinamentoSolidi.OrdinamentoFacceSecondoDistanzaDelCentroDallaVisuale

    End Sub

    ''' <summary>
    ''' Reactivates a live form instead of opening a second one; a new form edits
    ''' MultichartLinkedToGrid.Pie3D and reports changes through the given handler. DoEvents lets
    ''' pending window messages be processed before returning.
    ''' </summary>
    Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As Form, ByVal ChartChanged_RemoteNotificationStatusChanged As EventHandler)
        If Pie3DPropertiesForm Is Nothing OrElse Pie3DPropertiesForm.IsDisposed Then
            Pie3DPropertiesForm = New Pie3DEditorForm
            With Pie3DPropertiesForm
                .Pie3D = MultichartLinkedToGrid.Pie3D
                .Pie3D_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()

            End With
        Else
            Pie3DPropertiesForm.Activate()
        End If

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' One wedge (a Poliedro sector that includes its centre) per numeric cell, laid round the
    ''' circle as Pie2D lays its slices: blocks from MakeBlocksByColumn, sweeps proportional to the
    ''' values, or each block filling the same angle with EqualizeBlockSectors, and gaps between
    ''' sectors and blocks as a percentage of the represented total. The pie lies on the XY plane,
    ''' Spessore thick, and each wedge takes the colour of its cell. Without both active label sets
    ''' nothing is rebuilt.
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
            ' Compute sets the variables passed after its inputs. Below, a cell value times
            ' Coefficiente is used as a sweep in radians, and SpazioTraSettori and
            ' SpazioTraBlocchi are added to the angle as gaps.
            AppBasics.Procedures_Graphics.Compute(.InsiemeDiCelleInChartSezionato.Count, LabelsBlocchi.Count, .SommaValoriRappresentati, DistanzaTraSettori, DistanzaTraBlocchi, TotalSweepAngle, 2 * Math.PI, _
                                                  NumeroSpaziatoriBlocchi, NumeroSpaziatoriSettori, SpazioTraBlocchi, SpazioTraSettori, SpazioResiduoPerBlocco, Coefficiente, SweepCostante)

            ' The wedge list is replaced on every call, so earlier wedges are dropped.
            ListaSolidiInScena3D = New List(Of Solido3D)
            Dim AngoloStart As Double = AngoloInizioPie
            For Each LabelBlocco As LabelReplicata In LabelsBlocchi.Values
                Dim CoefficienteBlocco As Double = Coefficiente
                ' The block's total is recomputed from its numeric cells and stored on the label,
                ' and ComputeLocal sets a coefficient for this block alone; otherwise every block
                ' uses the chart-wide coefficient.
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
                    ' Missing or non-numeric cells leave no gap, because the angle is not advanced
                    ' for them.
                    If Cella Is Nothing Then Continue For
                    Dim Sweep As Double = CDbl(Cella.Value) * CoefficienteBlocco
                    ' A zero or negative sweep adds no wedge, but the angle still moves by the
                    ' sweep plus the sector gap.
                    If Sweep > 0 Then
                        Dim Spicchio As New Poliedro(Me)
                        With Spicchio
                            .Centro = Point.Empty
                            .SizeSezione = New Size(LunghezzaAsseX, LunghezzaAsseY)
                            .AngoloRadiantiStartSezione = AngoloStart
                            .AngoloRadiantiSweepSezione = Sweep
                            ' The sides of the whole circle are shared out by sweep.
                            .NumeroFacceLateraliPoliedri = Math.Max(1, CInt(Math.Ceiling(TotaleFacceLaterali * Sweep / (2 * Math.PI))))
                            .DistanzaDaCentro = DistanzaDaCentro
                            .Quotabase = 0
                            .Altezza = Spessore
                            .NumeroSuddivisioniVerticali = 1
                            .IncludiCentroInGenerazioneFacce = True
                            ' Each wedge gets its own copy, so setting its colour leaves the
                            ' chart's template untouched.
                            .FacesProperties = DirectCast(Procedure.CloneObjectInMemory(FacesProperties), FacesProperties)
                            ' Continue For skips the advance at the end of the loop, so the
                            ' advance is repeated here to keep the later wedges in place.
                            If .FacesProperties Is Nothing Then
                                AngoloStart += Sweep + SpazioTraSettori
                                Continue For
                            End If
                            .FacesProperties.ColoreBaseFacce = Cella.ColoreRisultanteComposizioneColoriLabels
                            ' Vertices and faces are built only after the geometry and the colour
                            ' are set.
                            .CalcolaListeVerticiFaccePoliedro(True)
                        End With
                        ListaSolidiInScena3D.Add(Spicchio)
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
            Return GetType(RuntimeLinks_Pie3D)
        End Get
    End Property

End Class

''' <summary>
''' Restore links for a pie, always without a coordinate system.
''' </summary>
Public Class RuntimeLinks_Pie3D
    Inherits RuntimeLinks_LinkedChart3D


    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))
        MyBase.New(MultichartLinkedToGrid, False, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)

    End Sub

End Class
