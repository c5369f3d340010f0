' Base class for charts drawn as a rotated, projected 3D scene: a subclass fills
' ListaSolidiInScena3D in CreaSolidiComponenti, and TracciaChart then runs CalcolaScena and
' DisegnaScena. CalcolaScena rotates each solid's original homogeneous vertices by
' MatriceRotazione and projects solids and coordinate planes. It also widens the shared
' MinX/MinY/MaxX/MaxY extents that size the BoundingBox, and orders all faces into
' FacceDelSolidoOggetti. DisegnaScena paints that list in order, shading each face from an ambient
' term and up to three lights. Restore rebuilds the fields that are not serialized, including the
' rotation matrix from QuatNow and QuatStart.
Imports GDIRoutines
Imports GDIRoutines.ProceduresMath
Imports AppBasics
Imports AppBasics.VariabiliGlobali
Imports AppBasics.PublicEnumerations
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms


<Serializable()> Public Class LinkedChart3D
    Inherits LinkedChart


    ''' <summary>
    ''' Nothing unless requested through the constructor or the restore links; when present, its
    ''' three planes are rotated with the solids in CalcolaScena, and its covered and covering
    ''' planes are placed before and after the solids' faces in the draw order.
    ''' </summary>
    Public CoordinateSystem3D As CoordinateSystem3D

    ''' <summary>
    ''' Not read in this class; Pie3D and Strips3D use it to scale each block by its own values
    ''' rather than by those of the whole chart.
    ''' </summary>
    Public EqualizeBlockSectors As Boolean = False
    ''' <summary>
    ''' Template face settings, replaced by AssignDefaults; subclasses clone it into each solid, and
    ''' DisegnaScena reads the settings of each face's own solid, not this object.
    ''' </summary>
    Public FacesProperties As FacesProperties

    ''' <summary>
    ''' Not serialized, so it is Nothing after loading until CreaSolidiComponenti fills it, and
    ''' TracciaChart draws nothing 3D while it is Nothing.
    ''' </summary>
    <NonSerialized()> Public ListaSolidiInScena3D As List(Of Solido3D)


    'CAMPI PER PROIEZIONI 3D AL FIANCO
    <NonSerialized()> Public XOffsetProjection As Integer
    ''' <summary>
    ''' Screen offset handed to both the plane and the solid projections; being not serialized, it
    ''' reads zero after a load until set again.
    ''' </summary>
    <NonSerialized()> Public YOffsetProjection As Integer
    ''' <summary>
    ''' Scale passed to both projections; Restore turns a stored zero into 1.
    ''' </summary>
    Public IngrandimentoProiezione As Double = 1


    ''' <summary>
    ''' Set at the end of Proiezione to the offset minus the scene minimum, giving the distance from
    ''' the left or top of the projected scene to the projection origin of the last computation.
    ''' </summary>
    Public LastDistanceXFromBoundingBox As Integer
    Public LastDistanceYFromBoundingBox As Integer


    ''' <summary>
    ''' Extents of the projected scene in whole pixels, reset to the opposite extremes at the start
    ''' of each CalcolaScena and widened by CalcolaCoordinate3D; TracciaChart sizes BoundingBox from
    ''' them.
    ''' </summary>
    <NonSerialized()> Public MinX As Integer
    <NonSerialized()> Public MinY As Integer
    <NonSerialized()> Public MaxX As Integer
    <NonSerialized()> Public MaxY As Integer


    ''' <summary>
    ''' Recreated in the constructor and in Restore because they are not serialized; DisegnaScena
    ''' sets the colour before every use, so the initial black and red are not what gets drawn.
    ''' </summary>
    <NonSerialized()> Private PenSpigoli As Pen
    <NonSerialized()> Private BrushFacce As SolidBrush
    ''' <summary>
    ''' Faces of every solid and plane in painting order, rebuilt by
    ''' CreazioneFacceDelSolidoOrdinata; a face later in the list is painted over the earlier ones.
    ''' </summary>
    <NonSerialized()> Public FacceDelSolidoOggetti As List(Of Faccia)


    ''' <summary>
    ''' The rotation in use is Quaternione.Prodotto(QuatNow, QuatStart) converted to
    ''' MatriceRotazione, which Restore and TracciaChart rebuild from these two serialized values.
    ''' </summary>
    Public QuatStart As New Quaternione
    Public QuatNow As New Quaternione

    ''' <summary>
    ''' Selects the sort in CreazioneFacceDelSolidoOrdinata: solids by centre distance, faces by
    ''' centre distance, or for any other value the order in which the solids were added.
    ''' </summary>
    Public TipoOrdinamentoSolidi As AppBasics.PublicEnumerations.TipoOrdinamentoSolidi
    <NonSerialized()> Public MatriceRotazione As Matrice


    'Light vectors
    Public Light1() As Double = {1, 0, 0}
    Public Light2() As Double = {0, 1, 0}
    Public Light3() As Double = {0, 0, 1}


    'Light Others Settings
    Public ShowLightAmbiente As Boolean = True
    Public ShowLight1 As Boolean = True
    Public ShowLight2 As Boolean = True
    Public ShowLight3 As Boolean = True


    ''' <summary>
    ''' Terms of the light level, which is clamped at 1: if the three light terms gave 1, 0 and 0, a
    ''' face gets 0.1 + 0.6 = 0.7, and if all three gave 1 the sum 1.65 is clamped to 1.
    ''' </summary>
    Public EnvironmentLightIntensity As Single = 0.1
    Public Light1Intensity As Double = 0.6
    Public Light2Intensity As Double = 0.5
    Public Light3Intensity As Double = 0.45

    ''' <summary>
    ''' Serialized marker; when a restored chart has it False, Restore resets the quaternions, the
    ''' lights and their settings to defaults once and then sets it True.
    ''' </summary>
    Public UpdateDone_Sept22_2007 As Boolean

    ''' <summary>
    ''' Builds the chart with an optional coordinate system and its drawing objects; the view starts
    ''' from two new quaternions.
    ''' </summary>
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal HasCoordinateSystem3D As Boolean)
        MyBase.New(MultichartLinkedToGrid)
        ' A new chart already has the current view and lights, which Restore must keep.
        UpdateDone_Sept22_2007 = True

        If HasCoordinateSystem3D Then
            Me.CoordinateSystem3D = New CoordinateSystem3D(Me)
        End If


        PenSpigoli = New Pen(Color.Black)
        BrushFacce = New SolidBrush(Color.Red)

        ' Each light vector is replaced by the result of Normalizza before any shading uses it.
        Light1 = Normalizza(Light1)
        Light2 = Normalizza(Light2)
        Light3 = Normalizza(Light3)

    End Sub

    ''' <summary>
    ''' Empty here, so a chart of this base type keeps whatever ListaSolidiInScena3D holds;
    ''' subclasses override it to rebuild the list from the grid.
    ''' </summary>
    Public Overridable Sub CreaSolidiComponenti(ByVal MessagingSystem As MessagingSystem)

    End Sub

    ''' <summary>
    ''' Replaces FacesProperties with a new instance, so any earlier face settings are dropped;
    ''' Strips3D adjusts the new instance after this call.
    ''' </summary>
    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()

        Me.FacesProperties = New FacesProperties()

    End Sub


    Public Overrides Sub Backup()
        MyBase.Backup()

    End Sub

    ''' <summary>
    ''' Runs after deserialization with links built by the owner; the CType cast fails for links of
    ''' another type, and only the grid and tree-node links are passed on to the base class.
    ''' </summary>
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim RuntimeLinks_LinkedChart3D As RuntimeLinks_LinkedChart3D = CType(RuntimeLinks, RuntimeLinks_LinkedChart3D)
        With RuntimeLinks_LinkedChart3D
            MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart(.MultichartLinkedToGrid, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))

            ' An existing coordinate system is kept; one is created only when the links ask for it
            ' and none was deserialized.
            If .HasCoordinateSystem3D AndAlso Me.CoordinateSystem3D Is Nothing Then
                Me.CoordinateSystem3D = New CoordinateSystem3D(Me)
            End If

        End With

        PenSpigoli = New Pen(Color.Black)
        BrushFacce = New SolidBrush(Color.Red)

        If IngrandimentoProiezione = 0 Then IngrandimentoProiezione = 1


        ' The reset values match the field initializers, except that the lights are not passed
        ' through Normalizza here.
        If Not UpdateDone_Sept22_2007 Then
            UpdateDone_Sept22_2007 = True

            Me.QuatStart = New Quaternione
            Me.QuatNow = New Quaternione

            Me.Light1 = New Double() {1, 0, 0}
            Me.Light2 = New Double() {0, 1, 0}
            Me.Light3 = New Double() {0, 0, 1}

            'Light Others Settings
            Me.ShowLightAmbiente = True
            Me.ShowLight1 = True
            Me.ShowLight2 = True
            Me.ShowLight3 = True


            Me.EnvironmentLightIntensity = 0.1
            Me.Light1Intensity = 0.6
            Me.Light2Intensity = 0.5
            Me.Light3Intensity = 0.45

        End If


        ' MatriceRotazione is not serialized, so it is rebuilt here from the quaternions, with
        ' QuatNow as the first operand of the product.
        Dim Quat As Quaternione = Quaternione.Prodotto(QuatNow, QuatStart)
        MatriceRotazione = Quat.ConversioneMatrice()

    End Sub

    ''' <summary>
    ''' 3D charts have no rectangle to draw into: the solids are built when CreaSolidiComponenti
    ''' is True, the scene is computed, and BoundingBox becomes the extent of the projected scene
    ''' plus the margins, placed at Posizione. The frame, the fill and the scene are then drawn as
    ''' they fall. A missing or empty cell set is handled by the base chart.
    ''' </summary>
    Public Overrides Sub TracciaChart(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal g As Graphics, ByVal InsiemeDiCelleInChartSezionato As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell), ByVal Posizione As System.Drawing.Point, ByVal CreaSolidiComponenti As Boolean)
        ' With no cells the base class draws, and the 3D scene is skipped entirely.
        If InsiemeDiCelleInChartSezionato Is Nothing OrElse InsiemeDiCelleInChartSezionato.Count = 0 Then
            MyBase.TracciaChart(MessagingSystem, g, InsiemeDiCelleInChartSezionato, Posizione, CreaSolidiComponenti)
            Exit Sub
        End If

        ' The parameter shares the method's name; Me. calls the overridable method, and with False
        ' the solids from the last call are reused.
        If CreaSolidiComponenti Then Me.CreaSolidiComponenti(MessagingSystem)
        If ListaSolidiInScena3D Is Nothing Then Exit Sub
        ' The rotation matrix is rebuilt from the quaternions when a new chart has none yet.
        If MatriceRotazione Is Nothing Then MatriceRotazione = Quaternione.Prodotto(QuatNow, QuatStart).ConversioneMatrice()

        ' The extents are valid only after CalcolaScena, so the box must be computed after it.
        If Not CalcolaScena() Then Exit Sub
        ' Width is the projected span plus the side margins: with MinX = -20 and MaxX = 130 the
        ' span is 151 pixels before margins. The box is placed at Posizione, whatever the
        ' projection offsets are.
        Me.BoundingBox = New Rectangle(Posizione.X, Posizione.Y, _
                                       Math.Max(1, MaxX - MinX + 1) + BoundingBoxLeftMargin + BoundingBoxRightMargin, _
                                       Math.Max(1, MaxY - MinY + 1) + BoundingBoxTopMargin + BoundingBoxBottomMargin)

        ' Frame, fill and scene are painted in that order, each over the previous one.
        If Me.ShowBoundingBox Then
            Procedures_Controls3DEffects.DrawRect3DUp(g, Me.BoundingBox, 1)
        End If
        If Me.FillBoundingBox Then
            g.FillRectangle(Me.DrawStyleBoundingBox.Brush_BackColor, Me.BoundingBox)
        End If
        DisegnaScena(g)
    End Sub

    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_LinkedChart3D)
        End Get
    End Property

    ''' <summary>
    ''' Returns True at its end. The extents are reset before any projection because
    ''' CalcolaCoordinate3D only widens them. Solids and coordinate planes are rotated together, the
    ''' planes are projected and classified before Proiezione, and the face order is built last
    ''' because it reads PianiCoperti and PianiCoprenti.
    ''' </summary>
    Public Function CalcolaScena() As Boolean
        MinX = Integer.MaxValue
        MinY = Integer.MaxValue
        MaxX = Integer.MinValue
        MaxY = Integer.MinValue


        ' Temporary list, so the planes share the rotation step without being added to
        ' ListaSolidiInScena3D.
        Dim InsiemeSolidiRuntimeCalc As New List(Of Solido3D)
        With InsiemeSolidiRuntimeCalc
            If Not ListaSolidiInScena3D Is Nothing Then
                .AddRange(ListaSolidiInScena3D)
            End If

            If Not CoordinateSystem3D Is Nothing Then
                If Not CoordinateSystem3D.PianoXY Is Nothing Then
                    .Add(CoordinateSystem3D.PianoXY)
                End If

                If Not CoordinateSystem3D.PianoXZ Is Nothing Then
                    .Add(CoordinateSystem3D.PianoXZ)
                End If

                If Not CoordinateSystem3D.PianoYZ Is Nothing Then
                    .Add(CoordinateSystem3D.PianoYZ)
                End If

            End If

        End With

        For Each Solido3D1 As Solido3D In InsiemeSolidiRuntimeCalc
            With Solido3D1
                ' A solid without original vertices keeps its previous transformed matrix.
                If Not .MatriceVerticiInCoordinateOmogeneeOriginale Is Nothing Then
                    ' Computed from the original each time, not from the last transformed matrix.
                    .MatriceVerticiInCoordinateOmogeneeTrasformata = MatriceRotazione.Premoltiplica(.MatriceVerticiInCoordinateOmogeneeOriginale)
                End If

            End With

        Next


        If Not CoordinateSystem3D Is Nothing Then
            With CoordinateSystem3D
                ' Planes are projected with the same offset and scale that Proiezione uses for the
                ' solids.
                .ProiezionePiani(XOffsetProjection, YOffsetProjection, IngrandimentoProiezione)
                .CalcolaCoordinate3DOrtonormaliPianiDaCoordinate3D(Me)
                ' Must follow the plane normals and precede CreazioneFacceDelSolidoOrdinata, which
                ' reads the lists it fills.
                .DeterminaPianiCopertiECoprenti()

            End With

        End If

        Proiezione(XOffsetProjection, YOffsetProjection, IngrandimentoProiezione)
        CreazioneFacceDelSolidoOrdinata()

        Return True
    End Function


    ''' <summary>
    ''' The parameters hide the fields of the same names, so the caller's values are used. For each
    ''' solid, the projected homogeneous matrix is divided through by its fourth row, which also
    ''' widens the extents, and face normals are then taken from the resulting 3D coordinates.
    ''' </summary>
    Public Sub Proiezione(ByVal XOffsetProjection As Integer, ByVal YOffsetProjection As Integer, ByVal IngrandimentoProiezione As Double)

        If Not ListaSolidiInScena3D Is Nothing Then
        For Each Solido3D1 As Solido3D In ListaSolidiInScena3D
            With Solido3D1
                'EFFETTUO PROIEZIONE
                Project3D(.MatriceVerticiInCoordinateOmogeneeTrasformata, XOffsetProjection, YOffsetProjection, IngrandimentoProiezione)
                ' CalcolaCoordinate3D runs after Project3D on the same matrix, so it reads the
                ' matrix as Project3D left it.
                .MatriceVerticiInCoordinate3D = Me.CalcolaCoordinate3D(.MatriceVerticiInCoordinateOmogeneeTrasformata)

                'PROCEDO CON CALCOLO ORTONORMALI DELLE FACCE
                .MatriceOrtonormaliFacce = CalcolaOrtonormaliDaCoordinate3D(.MatriceVerticiInCoordinate3D, .FacceDelSolido)

            End With


        Next
        End If

        ' Example: an offset of 300 and a MinX of 120 give 180.
        LastDistanceXFromBoundingBox = XOffsetProjection - MinX
        LastDistanceYFromBoundingBox = YOffsetProjection - MinY

    End Sub

    ''' <summary>
    ''' Divides rows 0, 1 and 2 of each column by row 3 into a new matrix, so the column (10, 20, 5,
    ''' 2) becomes (5, 10, 2.5). The x and y values widen the shared extents, rounded outward: x =
    ''' -3.4 sets MinX to -4 and x = 7.2 sets MaxX to 8. The z value leaves the extents alone, and
    ''' the argument is not reassigned despite ByRef.
    ''' </summary>
    Public Function CalcolaCoordinate3D(ByRef MatriceVerticiInCoordinateOmogenee As Matrice) As Matrice
        Dim MatriceVerticiInCoordinate3D As New Matrice(MatriceVerticiInCoordinateOmogenee.RowBound - 1, MatriceVerticiInCoordinateOmogenee.ColBound)

        'CORREGGO LE NORMALIZZAZIONE (QUELLO CHE DIVIDEVA 4 
        For i As Integer = 0 To MatriceVerticiInCoordinateOmogenee.ColBound
            Dim Val_x As Double = MatriceVerticiInCoordinateOmogenee.item(0, i) / MatriceVerticiInCoordinateOmogenee.item(3, i)

            If MinX > Val_x Then
                MinX = CInt(Math.Floor(Val_x))
            End If

            If MaxX < Val_x Then
                MaxX = CInt(Math.Ceiling(Val_x))
            End If

            MatriceVerticiInCoordinate3D.item(0, i) = Val_x
        Next

        For i As Integer = 0 To MatriceVerticiInCoordinateOmogenee.ColBound
            Dim Val_y As Double = MatriceVerticiInCoordinateOmogenee.item(1, i) / MatriceVerticiInCoordinateOmogenee.item(3, i)

            If MinY > Val_y Then
                MinY = CInt(Math.Floor(Val_y))
            End If

            If MaxY < Val_y Then
                MaxY = CInt(Math.Ceiling(Val_y))
            End If

            MatriceVerticiInCoordinate3D.item(1, i) = Val_y
        Next

        For i As Integer = 0 To MatriceVerticiInCoordinateOmogenee.ColBound
            MatriceVerticiInCoordinate3D.item(2, i) = MatriceVerticiInCoordinateOmogenee.item(2, i) / MatriceVerticiInCoordinateOmogenee.item(3, i)
        Next

        Return MatriceVerticiInCoordinate3D

    End Function


    ''' <summary>
    ''' Paints FacceDelSolidoOggetti in list order, so CalcolaScena must have run first. A face is
    ''' shown when its normal faces the view vector G_VettoreVisuale or its solid allows back faces.
    ''' Each shown face is painted with its edges first and its fill over them.
    ''' </summary>
    Public Sub DisegnaScena(ByVal Graphics As Graphics)

        For Each Faccia1 As Faccia In FacceDelSolidoOggetti
            With Faccia1

                If Faccia1.Solido3DParent.FacesProperties.DrawFaces OrElse Faccia1.Solido3DParent.FacesProperties.DrawEdges Then
                    'LA VISIONE RISPETTO AL PUNTO DI VISTA END
                    'TALEntermedio è l'ORTONORMALE DELLA FACCIA FORMATO PER ESTESO (IE, DAL VETTORE COLONNA
                    'CREATO DALLE 4 COORDINATE 4D OMOGENE
                    Dim Vettore4DOrtonormaleEstesoFacciaCorrente() As Double = .Solido3DParent.MatriceOrtonormaliFacce.Colonna(.IndiceSequenzialeInOggetto3D)


                    ' Only its sign is used, and only to decide visibility below; the lights do
                    ' not use it.
                    Dim Cos_Facciavista_PuntoDiVista As Double = CosenoOrtonormaleOmogeneaVettore(Vettore4DOrtonormaleEstesoFacciaCorrente, G_VettoreVisuale)
                    Dim LightLevel As Double = 0

                    If Me.ShowLightAmbiente Then
                        'LUCE IN ENTRATA ATTRAVERSO LA LUCE AMBIENTE
                        Dim LuceIn As Double = Me.EnvironmentLightIntensity
                        LightLevel += Me.EnvironmentLightIntensity
                    End If

                    If Me.ShowLight1 Then
                        ' La luce entra colpisce le facce visibili con coseno piuù basso
                        Dim Cos_Luce1_Normale As Double = System.Math.Abs(CosenoOrtonormaleOmogeneaVettore(Vettore4DOrtonormaleEstesoFacciaCorrente, Light1))
                        Dim luce_in As Double = Cos_Luce1_Normale * Me.Light1Intensity
                        LightLevel += luce_in
                    End If


                    If Me.ShowLight2 Then
                        ' La luce entra colpisce le facce visibili con coseno piuù basso
                        Dim Cos_Luce2_Normale As Double = System.Math.Abs(CosenoOrtonormaleOmogeneaVettore(Vettore4DOrtonormaleEstesoFacciaCorrente, Light2))
                        Dim luce_in As Double = Cos_Luce2_Normale * Light2Intensity
                        LightLevel += luce_in
                    End If

                    If Me.ShowLight3 Then
                        ' La luce entra colpisce le facce visibili con coseno piuù basso
                        Dim Cos_Luce3_Normale As Double = System.Math.Abs(CosenoOrtonormaleOmogeneaVettore(Vettore4DOrtonormaleEstesoFacciaCorrente, Light3))
                        Dim luce_in As Double = Cos_Luce3_Normale * Light3Intensity
                        LightLevel += luce_in
                    End If


                    ' Keeps each scaled colour component at 255 or below.
                    If LightLevel > 1 Then
                        LightLevel = 1
                    End If

                    Dim VisibleFace As Boolean
                    Dim OpacityNow As Integer
                    ' A face edge-on to the view, with cosine 0, is treated as a back face.
                    If Cos_Facciavista_PuntoDiVista > 0 Then
                        'LA FACCIA è VISIBILE

                        OpacityNow = Faccia1.Solido3DParent.FacesProperties.FacesOpacity
                        VisibleFace = True

                    ElseIf Faccia1.Solido3DParent.FacesProperties.EnableDrawBackFaces Then

                        OpacityNow = Faccia1.Solido3DParent.FacesProperties.BackFacesOpacity
                        VisibleFace = True
                    Else
                        VisibleFace = False
                    End If


                    ' Builds Punti2DFaccia, the polygon used by both the edge and the fill calls.
                    .CreaVettorePunti2DFaccia()

                    ' Example: a base red of 200 at light level 0.7 becomes 140; the alpha set
                    ' here is replaced in each FromArgb below.
                    Dim BaseColor As Drawing.Color = Color.FromArgb(255, CInt(Faccia1.Solido3DParent.FacesProperties.ColoreBaseFacce.R * LightLevel), CInt(Faccia1.Solido3DParent.FacesProperties.ColoreBaseFacce.G * LightLevel), CInt(Faccia1.Solido3DParent.FacesProperties.ColoreBaseFacce.B * LightLevel))

                    If VisibleFace Then
                        If Faccia1.Solido3DParent.FacesProperties.DrawEdges Then
                            ' Edges use EdgesOpacity on front and back faces alike, while the fill
                            ' uses the front or back opacity chosen above.
                            PenSpigoli.Color = Color.FromArgb(Faccia1.Solido3DParent.FacesProperties.EdgesOpacity, BaseColor)

                            Graphics.DrawPolygon(PenSpigoli, Faccia1.Punti2DFaccia)

                        End If

                        If Faccia1.Solido3DParent.FacesProperties.DrawFaces Then
                            BrushFacce.Color = Color.FromArgb(OpacityNow, BaseColor)
                            Graphics.FillPolygon(BrushFacce, Faccia1.Punti2DFaccia)

                        End If

                    End If

                End If

            End With


        Next

    End Sub


    ''' <summary>
    ''' Builds the painting order. Solids are optionally sorted in place, and their faces are
    ''' gathered in solid order and optionally sorted. The coordinate planes' covered faces then go
    ''' to the front and their covering faces to the end. With the solid sort, faces keep their
    ''' order within each solid.
    ''' </summary>
    Public Sub CreazioneFacceDelSolidoOrdinata()

        If TipoOrdinamentoSolidi = AppBasics.PublicEnumerations.TipoOrdinamentoSolidi.OrdinamentoSolidiSecondoDistanzaDelCentroDallaVisuale AndAlso Not ListaSolidiInScena3D Is Nothing Then
            ' List.Sort reorders ListaSolidiInScena3D itself, so later passes also see the sorted
            ' order.
            ListaSolidiInScena3D.Sort(New OrdinamentoSolidiSecondoDistanzaDelCentroDallaVisuale)
        End If

        'SCGLIENDO PERO' DI ORDINARE SOLO IN BASE AL CENTRO DEL SOLIDO 3D, LE DISTANZE NON SARANNO OTTIMALI
        'PER OTTENERE IN LISTA IN REALIZZAZIONE RISULTATI IN CUI LE FACCE VENGANO OTTENUTE IN ORDINE DI DISTANZA
        'DALLA VISUALE ORDINO LE FACCE
        FacceDelSolidoOggetti = New List(Of Faccia)

        If Not ListaSolidiInScena3D Is Nothing Then
        For Each Solido3D As Solido3D In ListaSolidiInScena3D
            FacceDelSolidoOggetti.AddRange(Solido3D.FacceDelSolido)
        Next
        End If

        If TipoOrdinamentoSolidi = AppBasics.PublicEnumerations.TipoOrdinamentoSolidi.OrdinamentoFacceSecondoDistanzaDelCentroDallaVisuale Then
            FacceDelSolidoOggetti.Sort(New OrdinamentoFacceSecondoDistanzaDelCentroDallaVisuale)
        End If

        'SE IL PIANO COORDINATE SYSTEM
        If Not Me.CoordinateSystem3D Is Nothing Then
            ' Each covered plane is inserted at index 0, so covered planes A then B end up as B's
            ' faces, then A's faces, then the solids'.
            For Each PianoInferiore As Piano In Me.CoordinateSystem3D.PianiCoperti
                FacceDelSolidoOggetti.InsertRange(0, PianoInferiore.FacceDelSolido)
            Next

            ' Covering planes are appended after every solid face, so they are painted last, over
            ' the solids.
            For Each PianoSuperiore As Piano In Me.CoordinateSystem3D.PianiCoprenti
                FacceDelSolidoOggetti.AddRange(PianoSuperiore.FacceDelSolido)
            Next

        End If

    End Sub

    ''' <summary>
    ''' The cell at the crossing of a block label and a sector label (blocks are the columns of the
    ''' grid when MakeBlocksByColumn), when it is in the chart and holds a number; Nothing otherwise.
    ''' </summary>
    Protected Function CellaDelSettore(ByVal MakeBlocksByColumn As Boolean, ByVal LabelBlocco As LabelReplicata, ByVal LabelSettore As LabelReplicata) As Cell
        Dim Coordinate As RowColCoordinate
        ' When blocks are columns, the sector label gives the row and the block label the column.
        If MakeBlocksByColumn Then
            Coordinate = New RowColCoordinate(LabelSettore.PosizioneAssolutaInGridPerBloccoCorrente, LabelBlocco.PosizioneAssolutaInGridPerBloccoCorrente)
        Else
            Coordinate = New RowColCoordinate(LabelBlocco.PosizioneAssolutaInGridPerBloccoCorrente, LabelSettore.PosizioneAssolutaInGridPerBloccoCorrente)
        End If
        If Not MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ContainsKey(Coordinate) Then Return Nothing
        Dim Cella As Cell = MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ValueFromKey(Coordinate)
        ' IsNumeric also accepts numeric text, so callers can apply CDbl to the value.
        If Cella.Value Is Nothing OrElse Not IsNumeric(Cella.Value) Then Return Nothing
        Return Cella
    End Function

End Class

''' <summary>
''' Restore links of a 3D chart: the base links plus whether LinkedChart3D.Restore should create a
''' coordinate system when none is present.
''' </summary>
Public Class RuntimeLinks_LinkedChart3D
    Inherits RuntimeLinks_LinkedChart

    Public HasCoordinateSystem3D As Boolean

    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal HasCoordinateSystem3D As Boolean, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))
        MyBase.New(MultichartLinkedToGrid, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)

        Me.HasCoordinateSystem3D = HasCoordinateSystem3D

    End Sub

End Class
