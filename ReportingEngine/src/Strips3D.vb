' Builds a 3D strip chart: one Banda solid per first-dimension label, carrying that label's
' numeric cells, drawn over a coordinate system sized to fit all the strips. CreaSolidiComponenti
' first sizes and rebuilds the coordinate planes. It then scales each strip's heights so the
' largest value reaches MaxAbsoluteHeight, chart-wide or per strip with EqualizeBlockSectors. Each
' strip is shifted by half the XY plane's size before LinkedChart3D rotates, projects and draws
' it. Distances, margins and heights come from ImpostazioniLinkedChart3DConCoordinateSystem, which
' construction and Restore make sure exists.
Imports GDIRoutines.ProceduresMath
Imports AppBasics
Imports AppBasics.PublicEnumerations

<Serializable()> Public Class Strips3D
    Inherits LinkedChart3D

    ''' <summary>
    ''' Layout settings shared by the coordinate planes and every strip.
    ''' </summary>
    Public ImpostazioniLinkedChart3DConCoordinateSystem As ImpostazioniLinkedChart3DConCoordinateSystem

    ''' <summary>
    ''' Width of each strip; the X axis length grows by one width per first-dimension label.
    ''' </summary>
    Public LarghezzaBande As Integer = 50

    ''' <summary>
    ''' When True, columns give the strips and rows give the values within each strip.
    ''' </summary>
    Public MakeBlocksByColumn As Boolean = True
    ''' <summary>
    ''' Copied to every strip.
    ''' </summary>
    Public CentralElevation As Integer = 10
    ''' <summary>
    ''' Combined with MakeBlocksByColumn by Xor: when the two agree, the axis lengths are swapped
    ''' and CreaBanda3D gets False.
    ''' </summary>
    Public MapColumnsToX As Boolean

    <NonSerialized()> Public Strips3DPropertiesForm As Strips3DEditorForm

    ''' <summary>
    ''' True makes the base class create the coordinate system.
    ''' </summary>
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        MyBase.New(MultichartLinkedToGrid, True)

        Me.ImpostazioniLinkedChart3DConCoordinateSystem = New ImpostazioniLinkedChart3DConCoordinateSystem
        TipoOrdinamentoSolidi = AppBasics.PublicEnumerations.TipoOrdinamentoSolidi.OrdinamentoFacceSecondoDistanzaDelCentroDallaVisuale
        AssignDefaults()

    End Sub

    ''' <summary>
    ''' Runs after the base class has made new FacesProperties, so the back faces of strips are
    ''' drawn by default with BackFacesOpacity.
    ''' </summary>
    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()
        With FacesProperties
            .EnableDrawBackFaces = True
        End With

    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()

    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim RuntimeLinks_Strips3D As RuntimeLinks_Strips3D = CType(RuntimeLinks, RuntimeLinks_Strips3D)
        With RuntimeLinks_Strips3D
            ' Always asks the base class for a coordinate system.
            MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart3D(.MultichartLinkedToGrid, True, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))

        End With

        'QUI LA DICHIARAZIONE DEVE SEGUIRE SUBITO IL MyBase.Restore PERCHè È IN 
        'ESSA CHE SI CREA LA CLASSE CoordinateSystem3D


        If Me.ImpostazioniLinkedChart3DConCoordinateSystem Is Nothing Then
            ' A restored chart without settings gets default ones.
            Me.ImpostazioniLinkedChart3DConCoordinateSystem = New ImpostazioniLinkedChart3DConCoordinateSystem
        End If


        TipoOrdinamentoSolidi = AppBasics.PublicEnumerations.TipoOrdinamentoSolidi.OrdinamentoFacceSecondoDistanzaDelCentroDallaVisuale

    End Sub

    ''' <summary>
    ''' As in Pie3D, a live form is reactivated; a new one edits MultichartLinkedToGrid.Strips3D.
    ''' </summary>
    Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As Form, ByVal ChartChanged_RemoteNotificationStatusChanged As EventHandler)
        If Strips3DPropertiesForm Is Nothing OrElse Strips3DPropertiesForm.IsDisposed Then
            Strips3DPropertiesForm = New Strips3DEditorForm
            With Strips3DPropertiesForm
                .Strips3D = MultichartLinkedToGrid.Strips3D
                .Strips3D_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()

            End With
        Else
            Strips3DPropertiesForm.Activate()
        End If

        Application.DoEvents()

    End Sub

    Public Overrides Sub CreaSolidiComponenti(ByVal MessagingSystem As AppBasics.MessagingSystem)
        If Me.MultichartLinkedToGrid.LabelReplicatedColActive Is Nothing Then Exit Sub
        If Me.MultichartLinkedToGrid.LabelReplicatedRowActive Is Nothing Then Exit Sub


        ' Example: blocks by column with columns mapped to X gives False, so the lengths below are
        ' swapped; blocks by column with MapColumnsToX False gives True and no swap.
        Dim ManipulateRowCols As Boolean = Me.MakeBlocksByColumn Xor Me.MapColumnsToX

        Dim LabelReplicateInPrimaDimensione As SortedListX(Of Integer, LabelReplicata)
        Dim LabelReplicateInSecondaDimensione As SortedListX(Of Integer, LabelReplicata)
        If MakeBlocksByColumn Then
            LabelReplicateInPrimaDimensione = MultichartLinkedToGrid.LabelReplicatedColActive
            LabelReplicateInSecondaDimensione = MultichartLinkedToGrid.LabelReplicatedRowActive
        Else
            LabelReplicateInPrimaDimensione = MultichartLinkedToGrid.LabelReplicatedRowActive
            LabelReplicateInSecondaDimensione = MultichartLinkedToGrid.LabelReplicatedColActive
        End If

        ' Example: a MaxAbsoluteHeight of 200 over a largest value of 50 gives 4; a largest value
        ' of 0 divides to infinity or NaN, and the ratio falls back to 1.
        Dim BaseHeightRatio As Double = ImpostazioniLinkedChart3DConCoordinateSystem.MaxAbsoluteHeight / MultichartLinkedToGrid.MaxValoriRappresentati
        If Double.IsInfinity(BaseHeightRatio) OrElse Double.IsNaN(BaseHeightRatio) Then
            BaseHeightRatio = 1
        End If

        Dim TotaleLabelReplicateInSecondaDimensione As Integer = LabelReplicateInSecondaDimensione.Count
        Dim TotaleLabelReplicateInPrimaDimensione As Integer = LabelReplicateInPrimaDimensione.Count
        Dim LunghezzaAsseX, LunghezzaAsseY As Integer
        With ImpostazioniLinkedChart3DConCoordinateSystem
            ' Example: margins of 20, three first-dimension labels, spacing 30 and strips 50 wide
            ' give 40 + 60 + 150 = 250; four second-dimension labels at a row spacing of 30 give
            ' 40 + 120 = 160 for Y.
            LunghezzaAsseX = .MargineEsternoDimensioneColonnaXZ * 2 + (TotaleLabelReplicateInPrimaDimensione - 1) * .DistanzaPoliedriDimensioneColonnaXZ + TotaleLabelReplicateInPrimaDimensione * Me.LarghezzaBande
            LunghezzaAsseY = .MargineEsternoDimensioneRigaYZ * 2 + TotaleLabelReplicateInSecondaDimensione * .DistanzaPoliedriDimensioneRigaYZ

        End With


        If Not ManipulateRowCols Then
            Dim Temp As Integer = LunghezzaAsseX
            LunghezzaAsseX = LunghezzaAsseY
            LunghezzaAsseY = Temp
        End If

        ' Also creates CoordinateSystem3D when it is missing, and the translation below
        ' dereferences it.
        Me.CreaCoordinateSystem3DPrivato(MessagingSystem, LunghezzaAsseX, LunghezzaAsseY)
        ' Stores in MaxDiGruppo the largest numeric value among each first-dimension label's
        ' cells, for that label's own height ratio.
        If EqualizeBlockSectors Then
            For Each LabelReplicata1 As LabelReplicata In LabelReplicateInPrimaDimensione.Values
                LabelReplicata1.MaxDiGruppo = Double.MinValue
                For Each LabelReplicata2 As LabelReplicata In LabelReplicateInSecondaDimensione.Values
                    Dim RowColCoordinate As RowColCoordinate
                    If MakeBlocksByColumn Then
                        RowColCoordinate = New RowColCoordinate(LabelReplicata2.PosizioneAssolutaInGridPerBloccoCorrente, LabelReplicata1.PosizioneAssolutaInGridPerBloccoCorrente)
                    Else
                        RowColCoordinate = New RowColCoordinate(LabelReplicata1.PosizioneAssolutaInGridPerBloccoCorrente, LabelReplicata2.PosizioneAssolutaInGridPerBloccoCorrente)
                    End If

                    If MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ContainsKey(RowColCoordinate) Then
                        Dim CellaInMultichartLinkedToGrid As Cell = MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ValueFromKey(RowColCoordinate)
                        If Not CellaInMultichartLinkedToGrid.Value Is Nothing Then
                            If IsNumeric(CellaInMultichartLinkedToGrid.Value) Then
                                LabelReplicata1.MaxDiGruppo = Math.Max(LabelReplicata1.MaxDiGruppo, CDbl(CellaInMultichartLinkedToGrid.Value))
                            End If

                        End If

                    End If
                Next

            Next
        End If

        ' The strip list is replaced on each call.
        ListaSolidiInScena3D = New List(Of Solido3D)
        Dim SequenzialeBanda As Integer = 0
        For Each LabelReplicata1 As LabelReplicata In LabelReplicateInPrimaDimensione.Values
            Dim HeightRatio As Double
            If EqualizeBlockSectors Then
                ' Example: a MaxAbsoluteHeight of 200 over a label maximum of 25 gives 8, so that
                ' strip's tallest value also reaches 200.
                HeightRatio = ImpostazioniLinkedChart3DConCoordinateSystem.MaxAbsoluteHeight / LabelReplicata1.MaxDiGruppo
                If Double.IsInfinity(HeightRatio) OrElse Double.IsNaN(HeightRatio) Then
                    HeightRatio = 1
                End If
            Else
                HeightRatio = BaseHeightRatio

            End If

            ' Collects the label's numeric cells in second-dimension order; missing or non-numeric
            ' cells are left out rather than kept as gaps.
            Dim SequenzaValoriDaRappresentare As New List(Of Cell)
            For Each LabelReplicata2 As LabelReplicata In LabelReplicateInSecondaDimensione.Values
                Dim RowColCoordinate As RowColCoordinate
                If MakeBlocksByColumn Then
                    RowColCoordinate = New RowColCoordinate(LabelReplicata2.PosizioneAssolutaInGridPerBloccoCorrente, LabelReplicata1.PosizioneAssolutaInGridPerBloccoCorrente)
                Else
                    RowColCoordinate = New RowColCoordinate(LabelReplicata1.PosizioneAssolutaInGridPerBloccoCorrente, LabelReplicata2.PosizioneAssolutaInGridPerBloccoCorrente)
                End If

                If MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ContainsKey(RowColCoordinate) Then
                    Dim CellaInMultichartLinkedToGrid As Cell = MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ValueFromKey(RowColCoordinate)
                    If Not CellaInMultichartLinkedToGrid.Value Is Nothing Then
                        If IsNumeric(CellaInMultichartLinkedToGrid.Value) Then
                            SequenzaValoriDaRappresentare.Add(CellaInMultichartLinkedToGrid)

                        End If

                    End If

                End If

            Next

            Dim Banda1 As New Banda(Me)
            With Banda1



                .SequenzialeBanda = SequenzialeBanda
                .SequenzaValoriDaRappresentare = SequenzaValoriDaRappresentare
                .LarghezzaBanda = Me.LarghezzaBande
                .CentralElevation = Me.CentralElevation
                ' The spacing between strips follows the dimension that forms the strips.
                If MakeBlocksByColumn Then
                    .DistanzaTraBande = ImpostazioniLinkedChart3DConCoordinateSystem.DistanzaPoliedriDimensioneColonnaXZ
                Else
                    .DistanzaTraBande = ImpostazioniLinkedChart3DConCoordinateSystem.DistanzaPoliedriDimensioneRigaYZ

                End If
                .FattoreRidimensionamento = HeightRatio
                .DistanzaPuntiDimensioneRigaYZ = ImpostazioniLinkedChart3DConCoordinateSystem.DistanzaPoliedriDimensioneRigaYZ
                .DistanzaPuntiDimensioneColonnaXZ = ImpostazioniLinkedChart3DConCoordinateSystem.DistanzaPoliedriDimensioneColonnaXZ
                .MargineEsternoDimensioneRigaYZ = ImpostazioniLinkedChart3DConCoordinateSystem.MargineEsternoDimensioneRigaYZ
                .MargineEsternoDimensioneColonnaXZ = ImpostazioniLinkedChart3DConCoordinateSystem.MargineEsternoDimensioneColonnaXZ
                ' Each strip gets its own copy; if cloning gives Nothing, the strip is skipped and
                ' SequenzialeBanda is not advanced.
                .FacesProperties = CType(Procedure.CloneObjectInMemory(Me.FacesProperties), FacesProperties)

                If .FacesProperties Is Nothing Then
                    Continue For
                End If

                ' Each strip takes the back colour of its first-dimension label's draw style.
                .FacesProperties.ColoreBaseFacce = LabelReplicata1.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                .CreaBanda3D(ManipulateRowCols)

                ' Shifts every vertex by minus half the XY plane's width and height, so a 250 ×
                ' 160 plane gives (-125, -80, 0).
                Dim MatriceTRASLAZIONESolido3DTraslaOrigineInBasso As Matrice = Operatore3D(New Double() {(0 - Me.CoordinateSystem3D.ImpostazioniCoordinateSystem3D.SizePianoXY.Width) / 2, (0 - Me.CoordinateSystem3D.ImpostazioniCoordinateSystem3D.SizePianoXY.Height) / 2, 0}, TipoTrasformazione3D.TRASLAZIONESolido3DTraslaOrigineInBasso)
                If Not MatriceTRASLAZIONESolido3DTraslaOrigineInBasso Is Nothing Then
                    .MatriceVerticiInCoordinateOmogeneeOriginale = MatriceTRASLAZIONESolido3DTraslaOrigineInBasso.Premoltiplica(.MatriceVerticiInCoordinateOmogeneeOriginale)

                End If

                ' A strip without vertices is left out of the scene.
                If .MatriceVerticiInCoordinateOmogeneeOriginale Is Nothing Then
                    Continue For
                End If

            End With

            ListaSolidiInScena3D.Add(Banda1)
            ' Counts only the strips that were added, so sequence numbers stay consecutive.
            SequenzialeBanda += 1
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the planes of this chart's own coordinate system under the strips. The walls are
    ''' AltezzaRiferimentoCartesianoRispettoMaxAbsoluteHeight percent of MaxAbsoluteHeight high.
    ''' </summary>
    Private Sub CreaCoordinateSystem3DPrivato(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal LunghezzaAsseX As Integer, ByVal LunghezzaAsseY As Integer)
        ' Keeps an existing coordinate system and only rebuilds its planes.
        If Me.CoordinateSystem3D Is Nothing Then Me.CoordinateSystem3D = New CoordinateSystem3D(Me)
        With ImpostazioniLinkedChart3DConCoordinateSystem
            Me.CoordinateSystem3D.CreaPiani(LunghezzaAsseX, LunghezzaAsseY, .MaxAbsoluteHeight * .AltezzaRiferimentoCartesianoRispettoMaxAbsoluteHeight / 100)
        End With
    End Sub

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_Strips3D)
        End Get
    End Property


End Class
