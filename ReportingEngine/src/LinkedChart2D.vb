' Defines the 2D layer of linked charts and a pie chart built on it. LinkedChart2D and
' RuntimeLinks_LinkedChart2D only pass construction and restore through to LinkedChart. Pie2D
' holds the user settings, turns the active row and column labels of the linked grid into a list
' of slices, and then draws each slice with its label and connector. Each Restore level casts its
' links object with DirectCast and rebuilds the parent's links type before calling down, so the
' object passed in must match RestoreLinksType. DrawChart calls Crea_Pie2D and then loops over
' Spicchi2D, the runtime list that joins the two steps.
Option Explicit On
Option Strict On
Imports System.Drawing.Drawing2D
Imports AppBasics

<Serializable()>
Public Class LinkedChart2D
    Inherits LinkedChart


    Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        MyBase.New(MultichartLinkedToGrid)
    End Sub

    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()

    End Sub

    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub


    ''' <summary>
    ''' The cast accepts only RuntimeLinks_LinkedChart2D and throws InvalidCastException for any
    ''' other type. Its three fields are repacked unchanged into a base RuntimeLinks_LinkedChart
    ''' before being handed over.
    ''' </summary>
    Public Overrides Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object)

        Dim RuntimeLinks_LinkedChart2D As RuntimeLinks_LinkedChart2D = DirectCast(RuntimeLinks, RuntimeLinks_LinkedChart2D)

        With RuntimeLinks_LinkedChart2D

            MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart(.MultichartLinkedToGrid, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))


        End With

    End Sub

    ''' <summary>
    ''' Names the exact links type that Restore casts to.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType As Type
        Get
            Return GetType(RuntimeLinks_LinkedChart2D)
        End Get
    End Property

  
End Class

''' <summary>
''' Adds no fields and passes its three arguments unchanged to RuntimeLinks_LinkedChart.
''' LinkedChart2D.Restore requires this exact type.
''' </summary>
Public Class RuntimeLinks_LinkedChart2D
    Inherits RuntimeLinks_LinkedChart

    Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))
        MyBase.New(MultichartLinkedToGrid, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
    End Sub

End Class


<Serializable()>
Public Class Pie2D
    Inherits LinkedChart2D

    'Impostazioni dell'utente
    Public EqualArcMode As Boolean 'Modalità ad archi equidistanziati
    Public ShowConnectors As Boolean 'Mostra connettori
    ''' <summary>
    ''' When True, every connector uses UniformColorForConnectors. Otherwise each connector takes
    ''' the colour of its slice's cell.
    ''' </summary>
    Public UseUniformColorForConnectors As Boolean
    Public UniformColorForConnectors As Color
    Public LabelDistance As Integer  'distanza delle labels dall'arco.
    Public AngoloInizioPie As Integer   'Angolo di inizio disegno del primo spicchio
    Public TotalSweepAngle As Double  'Angolo che totalizza tutti gli sweepangle degli spicchi.
    ''' <summary>
    ''' Crea_Pie2D turns this percentage of the sum of represented values into value units before
    ''' computing angles. For example, 3 with a sum of 200 gives a gap of 6.
    ''' </summary>
    Public DistanzaTraSettori_Percentuale As Integer 'Distanza tra gli archi del singolo pie
    Public DistanzaTraBlocchi_Percentuale As Integer 'Distanza tra gli archi dei pies sovrapposti
    Public DrawStyleLabelsAndValues As DrawStyle
    Public DrawBorder As Boolean       'Disegna il bordo nell'ultimo pie
    Public ShowValues As Boolean 'Mostra valori all'interno del pie oltre alle labels
    Public ShowLabels As Boolean 'Mostra lelabels

    ''' <summary>
    ''' Picks which active label set forms the blocks of the outer loop and which gives one slice
    ''' per label inside each block. It also swaps row and column when cell coordinates are built.
    ''' </summary>
    Public MakeBlocksByColumn As Boolean  'Se False, allora considero come blocchi le righe anzichè le colonne
    ''' <summary>
    ''' When True, each block gets its own angle coefficient from ComputeLocal and its own
    ''' TotaleDiGruppo. When False, every block uses the shared CoeffAngolareValoreangolo.
    ''' </summary>
    Public EqualizeBlockSectors As Boolean

    ''' <summary>
    ''' Not serialized. OpenChartSpecificProperties recreates it when it is Nothing or disposed, so
    ''' repeated calls reuse an editor that is still open.
    ''' </summary>
    <NonSerialized()> Public Pie2DEditorForm As Pie2DEditorForm

    'Proprietà a runtime
    <NonSerialized()> Public Spicchi2D As List(Of Spicchio2D)  'Sulla base delle selezioni, identifica gli spicchi da creare


    ''' <summary>
    ''' One slice: its label text, its start and sweep in degrees as GDI+ FillPie takes them, and
    ''' the cell whose value and colour it shows.
    ''' </summary>
    Class Spicchio2D
        Public StringaItem As String
        Public AngoloStartInGradi As Double
        Public AngoloSweepInGradi As Double
        Public CellaRappresentata As Cell

    End Class


    ''' <summary>
    ''' A full circle from 0 degrees, one block per column with 3% gaps between blocks, labels with
    ''' values and connectors 10 pixels outside the pie, and wider margins to leave them room.
    ''' </summary>
    Public Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        MyBase.New(MultichartLinkedToGrid)
        ' Runs before the explicit assignments below, so those values win over anything the
        ' defaults set.
        AssignDefaults()
        AngoloInizioPie = 0
        TotalSweepAngle = 360
        DistanzaTraSettori_Percentuale = 0
        DistanzaTraBlocchi_Percentuale = 3
        LabelDistance = 10
        ShowLabels = True
        ShowValues = True
        ShowConnectors = True
        UniformColorForConnectors = Color.Gray
        DrawBorder = True
        MakeBlocksByColumn = True
        ' Disegna_SingoloSpicchio2D subtracts these margins from the reference rectangle to get
        ' the pie box. For example, a 400x300 rectangle yields a 240x220 box at offset (80,40).
        BoundingBoxLeftMargin = 80
        BoundingBoxRightMargin = 80
        BoundingBoxTopMargin = 40
        BoundingBoxBottomMargin = 40
        DrawStyleLabelsAndValues = New DrawStyle
        With DrawStyleLabelsAndValues
            .Forecolor = Color.Black
            .BackColor = Color.White
            .ShowBackColor = False
            .OpacityPercentage_Forecolor = 100
            .OpacityPercentage_BackColor = 100
            ' The size is given in pixels, so label height does not vary with the device
            ' resolution.
            .Font = New Font(Drawing.FontFamily.GenericSansSerif, 9, FontStyle.Regular, GraphicsUnit.Pixel)
            ' Called last, after every colour, opacity and font setting it may depend on.
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    Public Overrides Overloads Sub AssignDefaults()
        MyBase.AssignDefaults()

    End Sub

    ''' <summary>
    ''' Extends the base backup with the label style. The Nothing check skips it when no label style
    ''' exists.
    ''' </summary>
    Public Overrides Sub Backup()
        MyBase.Backup()
        If DrawStyleLabelsAndValues IsNot Nothing Then
            DrawStyleLabelsAndValues.Backup_DrawStyle()
        End If
    End Sub

    ''' <summary>
    ''' Expects a RuntimeLinks_Pie2D and splits it in two. The chart and bounding-box nodes go up
    ''' the chain as a RuntimeLinks_LinkedChart2D. The label-style nodes restore
    ''' DrawStyleLabelsAndValues.
    ''' </summary>
    Public Overrides Overloads Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object)

        Dim RuntimeLinks_Pie2D As RuntimeLinks_Pie2D = DirectCast(RuntimeLinks, RuntimeLinks_Pie2D)

        With RuntimeLinks_Pie2D

            MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart2D(.MultichartLinkedToGrid, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
            If DrawStyleLabelsAndValues IsNot Nothing Then
                DrawStyleLabelsAndValues.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleLabelsAndValues))
            End If
        End With

    End Sub

    ''' <summary>
    ''' Opens a modeless editor owned by OwnerForm, or activates the existing one. The editor is
    ''' bound to MultichartLinkedToGrid.Pie2D and receives the handler used to signal chart changes.
    ''' </summary>
    Public Overrides Sub OpenChartSpecificProperties(ByVal OwnerForm As Form, ChartChanged_RemoteNotificationStatusChanged As EventHandler)
        If Pie2DEditorForm Is Nothing OrElse Pie2DEditorForm.IsDisposed Then
            Pie2DEditorForm = New Pie2DEditorForm
            With Pie2DEditorForm
                .Pie2D = MultichartLinkedToGrid.Pie2D
                .Pie2D_RemoteNotificationStatusChanged = ChartChanged_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            Pie2DEditorForm.Activate()
        End If
        ' Processes pending window messages so the new or activated form can paint before control
        ' returns.
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Rebuilds Spicchi2D from the grid's active labels. It returns early, leaving Spicchi2D as it
    ''' was, when either active label set is Nothing. Angles are laid out in sequence from
    ''' AngoloInizioPie: each slice starts where the previous one ended plus the sector gap. Cells
    ''' missing from InsiemeDiCelleInChartSezionato, or holding a value that is Nothing or
    ''' non-numeric, produce no slice and use up no angle.
    ''' </summary>
    Public Sub Crea_Pie2D(Graphics As System.Drawing.Graphics, RettangoloContenitore As Rectangle)


        With MultichartLinkedToGrid

            If .LabelReplicatedColActive Is Nothing Then Return
            If .LabelReplicatedRowActive Is Nothing Then Return

            Dim LabelsDiCuiSommareValori, LabelsDiCuiConsiderareValore As SortedListX(Of Integer, LabelReplicata)
            If MakeBlocksByColumn Then
                LabelsDiCuiSommareValori = .LabelReplicatedColActive
                LabelsDiCuiConsiderareValore = .LabelReplicatedRowActive
            Else
                LabelsDiCuiSommareValori = .LabelReplicatedRowActive
                LabelsDiCuiConsiderareValore = .LabelReplicatedColActive

            End If

            Spicchi2D = New List(Of Spicchio2D)

            ' Gaps are converted from percentages into value units of the represented sum. For
            ' example, 3% of a sum of 500 gives 15.
            Dim DistanzaTraSettori As Double = 1 * DistanzaTraSettori_Percentuale * .SommaValoriRappresentati / 100
            Dim DistanzaTraBlocchi As Double = 1 * DistanzaTraBlocchi_Percentuale * .SommaValoriRappresentati / 100
            Dim NumeroTotaleSettoriPerGruppo, NumeroTotaleGruppi As Integer
            Dim AngoloSweepTotalePerArcoEquidistanziato As Double
            Dim CoeffAngolareValoreangolo As Double
            Dim AngoloTotalePerDistanzeSettori, AngoloTotalePerDistanzeBlocchi As Double
            Dim AngoloSweepTotalePerArcoInEccesso As Double
            ' The variables declared above are passed in and read afterwards. The loop uses the
            ' gap angles, CoeffAngolareValoreangolo and AngoloSweepTotalePerArcoEquidistanziato.
            ' NumeroTotaleSettoriPerGruppo and AngoloSweepTotalePerArcoInEccesso are passed on to
            ' ComputeLocal.
            AppBasics.Procedures_Graphics.Compute(.InsiemeDiCelleInChartSezionato.Count, LabelsDiCuiSommareValori.Count, .SommaValoriRappresentati, DistanzaTraSettori, DistanzaTraBlocchi, Me.TotalSweepAngle, 360, NumeroTotaleSettoriPerGruppo, NumeroTotaleGruppi, AngoloTotalePerDistanzeBlocchi, AngoloTotalePerDistanzeSettori, AngoloSweepTotalePerArcoInEccesso, CoeffAngolareValoreangolo, AngoloSweepTotalePerArcoEquidistanziato)

            'Se devo equalizzare le somme dei settori, allora dovrò prima calcolare la somma dei valori dei settori
            If EqualizeBlockSectors Then
                ' First pass: stores in each block label's TotaleDiGruppo the sum of that block's
                ' numeric cells. ComputeLocal needs this total before any slice of the block is
                ' placed.
                For Each ColLabel In LabelsDiCuiSommareValori.Values
                    ' Reset so that repeated redraws do not add onto the previous total.
                    ColLabel.TotaleDiGruppo = 0
                    For Each RowLabel In LabelsDiCuiConsiderareValore.Values
                        Dim ColRowCoordinate As RowColCoordinate
                        ' RowColCoordinate takes the row first. With blocks by column, the inner
                        ' label supplies the row and the block label supplies the column;
                        ' otherwise the roles swap.
                        If MakeBlocksByColumn Then
                            ColRowCoordinate = New RowColCoordinate(RowLabel.PosizioneAssolutaInGridPerBloccoCorrente, ColLabel.PosizioneAssolutaInGridPerBloccoCorrente)
                        Else
                            ColRowCoordinate = New RowColCoordinate(ColLabel.PosizioneAssolutaInGridPerBloccoCorrente, RowLabel.PosizioneAssolutaInGridPerBloccoCorrente)
                        End If

                        If .InsiemeDiCelleInChartSezionato.ContainsKey(ColRowCoordinate) Then
                            Dim Cella As Cell = .InsiemeDiCelleInChartSezionato.ValueFromKey(ColRowCoordinate)
                            ' Uses the same Nothing and IsNumeric filter as slice creation, so the
                            ' block total matches the values that become slices.
                            If Cella.Value IsNot Nothing AndAlso IsNumeric(Cella.Value) Then
                                ColLabel.TotaleDiGruppo += CDbl(Cella.Value)
                            End If
                        End If

                    Next
                Next
            End If

            'A questo punto creo gli spicchi
            Dim AngoloStart As Double = AngoloInizioPie
            ' Degrees per value unit for the current block.
            Dim CoefficienteEquidistanziatoPerIlGruppo As Double
            For Each ColLabel In LabelsDiCuiSommareValori.Values
                'coefficiente per il gruppo solo se equalize è attiva
                If EqualizeBlockSectors Then
                    ' Computed from this block's own total instead of the shared coefficient.
                    AppBasics.Procedures_Graphics.ComputeLocal(NumeroTotaleSettoriPerGruppo, LabelsDiCuiConsiderareValore.Count, Me.TotalSweepAngle, ColLabel.TotaleDiGruppo, 360, AngoloSweepTotalePerArcoInEccesso, AngoloTotalePerDistanzeSettori, CoefficienteEquidistanziatoPerIlGruppo)
                Else
                    CoefficienteEquidistanziatoPerIlGruppo = CoeffAngolareValoreangolo
                End If


                For Each RowLabel In LabelsDiCuiConsiderareValore.Values
                    Dim ColRowCoordinate As RowColCoordinate
                    If MakeBlocksByColumn Then
                        ColRowCoordinate = New RowColCoordinate(RowLabel.PosizioneAssolutaInGridPerBloccoCorrente, ColLabel.PosizioneAssolutaInGridPerBloccoCorrente)
                    Else
                        ColRowCoordinate = New RowColCoordinate(ColLabel.PosizioneAssolutaInGridPerBloccoCorrente, RowLabel.PosizioneAssolutaInGridPerBloccoCorrente)
                    End If
                    If .InsiemeDiCelleInChartSezionato.ContainsKey(ColRowCoordinate) Then
                        Dim Cella As Cell = .InsiemeDiCelleInChartSezionato.ValueFromKey(ColRowCoordinate)
                        If Cella.Value IsNot Nothing AndAlso IsNumeric(Cella.Value) Then
                            Dim Spicchio As New Spicchio2D
                            With Spicchio
                                .CellaRappresentata = Cella
                                .StringaItem = RowLabel.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                                .AngoloStartInGradi = AngoloStart
                                ' In EqualArcMode every slice gets the same sweep.
                                ' Disegna_SingoloSpicchio2D then shows the value through the
                                ' slice's radius.
                                If EqualArcMode Then
                                    .AngoloSweepInGradi = AngoloSweepTotalePerArcoEquidistanziato
                                Else
                                    ' For example, a value of 20 with a coefficient of 1.8 degrees
                                    ' per unit gives a 36 degree sweep.
                                    .AngoloSweepInGradi = CDbl(Cella.Value) * CoefficienteEquidistanziatoPerIlGruppo
                                End If
                                ' The next slice starts after this sweep plus one sector gap.
                                AngoloStart += .AngoloSweepInGradi + AngoloTotalePerDistanzeSettori


                            End With
                            Spicchi2D.Add(Spicchio)

                        End If

                    End If
                Next
                ' The block's last slice added a sector gap, which is taken back and replaced by
                ' the block gap. For example, start 0, two 90 degree slices and a 5 degree sector
                ' gap bring the cursor to 190. It drops to 185, and with a 10 degree block gap the
                ' next block starts at 195.
                AngoloStart = AngoloStart - AngoloTotalePerDistanzeSettori
                AngoloStart = AngoloStart + AngoloTotalePerDistanzeBlocchi
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the slices from the current data, then draws them in creation order. Each slice is
    ''' drawn with its own label and connector.
    ''' </summary>
    Public Overrides Sub DrawChart(Graphics As System.Drawing.Graphics, ByRef RettangoloRiferimento As Rectangle)

        Dim FattoreDiRiduzione As Double = 1
        With MultichartLinkedToGrid
            If .SommaValoriRappresentati <> 0 Then
                FattoreDiRiduzione = 1 / .MaxValoriRappresentati

            End If
        End With

        Me.Crea_Pie2D(Graphics, RettangoloRiferimento)


        For Each Spicchio In Spicchi2D
            With Spicchio
                Disegna_SingoloSpicchio2D(Spicchio, Graphics, RettangoloRiferimento)
            End With
        Next
    End Sub
    Private Sub Disegna_SingoloSpicchio2D(Spicchio2D As Spicchio2D, Graphics As System.Drawing.Graphics, RettangoloRiferimento As Rectangle)
        With Spicchio2D
            ' Width and height are clamped to at least 1, so margins larger than the rectangle
            ' still give a valid box.
            Dim BoundingBoxCentrale As Rectangle = New Rectangle(x:=RettangoloRiferimento.X + Me.BoundingBoxLeftMargin, y:=RettangoloRiferimento.Y + Me.BoundingBoxTopMargin, Width:=Math.Max(1, RettangoloRiferimento.Width - Me.BoundingBoxLeftMargin - Me.BoundingBoxRightMargin), Height:=Math.Max(1, RettangoloRiferimento.Height - Me.BoundingBoxTopMargin - Me.BoundingBoxBottomMargin))

            Dim FattoreDiRiduzione As Double = 1
            ' In EqualArcMode the box is scaled about its centre by the cell value over the
            ' largest represented value. For example, 25 out of 100 turns a 240 wide box into a 60
            ' wide one. When the maximum is 0, the slice shrinks to a 1x1 box.
            If EqualArcMode Then
                If MultichartLinkedToGrid.MaxValoriRappresentati <> 0 Then
                    FattoreDiRiduzione = CDbl(.CellaRappresentata.Value) / MultichartLinkedToGrid.MaxValoriRappresentati
                Else
                    FattoreDiRiduzione = 0
                End If
                Dim BoundingBoxSpicchio As Rectangle = RettangoloRidotto(BoundingBoxCentrale, FattoreDiRiduzione)
                Using BrushSpicchio As New SolidBrush(.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels)
                    Graphics.FillPie(BrushSpicchio, BoundingBoxSpicchio, CSng(.AngoloStartInGradi), CSng(.AngoloSweepInGradi))
                End Using
                If DrawBorder Then
                    Using PenBordo As New Pen(Color.Black)
                        Graphics.DrawPie(PenBordo, BoundingBoxSpicchio, CSng(.AngoloStartInGradi), CSng(.AngoloSweepInGradi))
                    End Using
                End If
            Else
                ' Outside EqualArcMode all slices share the full box and differ only by angle.
                ' FattoreDiRiduzione stays 1, so connectors reach the outer edge.
                Using BrushSpicchio As New SolidBrush(.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels)
                    Graphics.FillPie(BrushSpicchio, BoundingBoxCentrale, CSng(.AngoloStartInGradi), CSng(.AngoloSweepInGradi))
                End Using
                If DrawBorder Then
                    Using PenBordo As New Pen(Color.Black)
                        Graphics.DrawPie(PenBordo, BoundingBoxCentrale, CSng(.AngoloStartInGradi), CSng(.AngoloSweepInGradi))
                    End Using
                End If
            End If
            If ShowLabels Then

                '===== DISEGNO LE LABELS =======
                Dim Stringa As String = .StringaItem
                ' The value is appended in parentheses, e.g. "North (12)".
                If ShowValues Then
                    Stringa += " (" & .CellaRappresentata.Value.ToString() & ")"
                End If
                ' The measured size is used to shift the label left or up and to size the
                ' background box.
                Dim SizeStringheNonInterne As SizeF = Graphics.MeasureString(Stringa, DrawStyleLabelsAndValues.Font, New PointF(0, 0), DrawStyleLabelsAndValues.StringFormat) 'Passo al drawstyle per le lebals dei valori

                ' The slice's mid-angle in radians, normalised into [0, 2π). VB Mod keeps the sign
                ' of the dividend, hence the correction for negative angles.
                Dim AngoloCentraleSpicchio As Double = (Math.PI * (.AngoloStartInGradi + .AngoloSweepInGradi / 2)) / 180
                AngoloCentraleSpicchio = AngoloCentraleSpicchio Mod (2 * Math.PI)
                If AngoloCentraleSpicchio < 0 Then AngoloCentraleSpicchio += 2 * Math.PI
                ' The anchor lies on the pie ellipse with both radii enlarged by LabelDistance.
                ' Take a 240x220 box at (80,40), mid-angle 0 and distance 10: X = 80+120+130 = 330
                ' and Y = 40+110 = 150.
                Dim XLabelNonInterne As Integer = CInt(BoundingBoxCentrale.Left + BoundingBoxCentrale.Width / 2 + (BoundingBoxCentrale.Width / 2 + LabelDistance) * Math.Cos(AngoloCentraleSpicchio))
                Dim YLabelNonInterne As Integer = CInt(BoundingBoxCentrale.Top + BoundingBoxCentrale.Height / 2 + (BoundingBoxCentrale.Height / 2 + LabelDistance) * Math.Sin(AngoloCentraleSpicchio))
                Dim XEstrema As Integer = XLabelNonInterne
                Dim YEstrema As Integer = YLabelNonInterne

                ' Labels on the left half, between 90° and 270°, end at the anchor instead of
                ' starting there, so the text extends away from the pie.
                If AngoloCentraleSpicchio > Math.PI / 2 AndAlso AngoloCentraleSpicchio < 3 * Math.PI / 2 Then
                    XEstrema = XLabelNonInterne - CInt(SizeStringheNonInterne.Width)
                End If
                ' Above 180° the mid-angle points to the upper half on screen, since y grows
                ' downward. There the label is lifted by its height so it sits above the anchor.
                If AngoloCentraleSpicchio > Math.PI Then
                    YEstrema = YEstrema - CInt(SizeStringheNonInterne.Height)
                End If

                If DrawStyleLabelsAndValues.ShowBackColor Then
                    Graphics.FillRectangle(DrawStyleLabelsAndValues.Brush_BackColor, XEstrema, YEstrema, SizeStringheNonInterne.Width, SizeStringheNonInterne.Height)
                End If
                Graphics.DrawString(Stringa, DrawStyleLabelsAndValues.Font, DrawStyleLabelsAndValues.Brush_Forecolor, XEstrema, YEstrema)   'Passo al drawstyle per le lebals dei valori

                'Connettori
                If ShowConnectors Then
                    Dim XPartenzaLinea, YPartenzaLinea, XArrivoLinea, YArrivoLinea As Integer
                    ' The line starts at the anchor's x and at the vertical middle of the label,
                    ' which lies above or below the anchor as positioned earlier.
                    XPartenzaLinea = XLabelNonInterne
                    If AngoloCentraleSpicchio > Math.PI Then
                        YPartenzaLinea = CInt(YLabelNonInterne - SizeStringheNonInterne.Height / 2)
                    Else
                        YPartenzaLinea = CInt(YLabelNonInterne + SizeStringheNonInterne.Height / 2)
                    End If

                    ' Ends on the slice edge at the mid-angle. FattoreDiRiduzione scales the
                    ' radius, so in EqualArcMode the line reaches the shrunken slice.
                    XArrivoLinea = CInt(BoundingBoxCentrale.Left + BoundingBoxCentrale.Width / 2 + BoundingBoxCentrale.Width / 2 * FattoreDiRiduzione * Math.Cos(AngoloCentraleSpicchio))
                    YArrivoLinea = CInt(BoundingBoxCentrale.Top + BoundingBoxCentrale.Height / 2 + BoundingBoxCentrale.Height / 2 * FattoreDiRiduzione * Math.Sin(AngoloCentraleSpicchio))

                    Dim PenConnettore As Pen
                    ' The connector is 1 pixel wide, in the uniform colour if chosen and otherwise
                    ' in the slice's cell colour.
                    If UseUniformColorForConnectors Then
                        PenConnettore = New Pen(UniformColorForConnectors, 1)
                    Else
                        PenConnettore = New Pen(.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels, 1)
                    End If
                    Graphics.DrawLine(PenConnettore, XPartenzaLinea, YPartenzaLinea, XArrivoLinea, YArrivoLinea)
                    PenConnettore.Dispose()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Scales a rectangle about its centre, rounding to whole pixels and keeping each side at least
    ''' 1. For example, 240x220 with 0.25 gives 60x55 offset by (90,82). A coefficient above 1 gives
    ''' negative offsets and a larger box.
    ''' </summary>
    Public Function RettangoloRidotto(RettangoloOriginale As Rectangle, ByVal CoefficienteRiduzione As Double) As Rectangle
        Dim NuovaGrandezzaRettangolo As Integer = CInt(CoefficienteRiduzione * RettangoloOriginale.Width)
        Dim NuovaAltezzaRettangolo As Integer = CInt(CoefficienteRiduzione * RettangoloOriginale.Height)
        Dim NuovoDeltaXPerRiduzione As Integer = (RettangoloOriginale.Width - NuovaGrandezzaRettangolo) \ 2
        Dim NuovoDeltaYPerRiduzione As Integer = (RettangoloOriginale.Height - NuovaAltezzaRettangolo) \ 2
        Dim BOX As Rectangle
        BOX = New Rectangle(x:=RettangoloOriginale.X + NuovoDeltaXPerRiduzione, y:=RettangoloOriginale.Y + NuovoDeltaYPerRiduzione, Width:=Math.Max(1, NuovaGrandezzaRettangolo), Height:=Math.Max(1, NuovaAltezzaRettangolo))
        Return BOX
    End Function
    ''' <summary>
    ''' Names the exact links type that Pie2D.Restore casts to.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType As Type
        Get
            Return GetType(RuntimeLinks_Pie2D)
        End Get
    End Property

End Class

''' <summary>
''' Adds the label-style tree nodes to the base links. Its constructor takes them before the
''' bounding-box nodes, unlike the base constructor.
''' </summary>
Public Class RuntimeLinks_Pie2D
    Inherits RuntimeLinks_LinkedChart

    Public TreeNodesAssociated_DrawStyleLabelsAndValues As List(Of TreeNode)
    Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), TreeNodesAssociated_DrawStyleLabelsAndValues As List(Of TreeNode), TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))
        MyBase.New(MultichartLinkedToGrid, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
        Me.TreeNodesAssociated_DrawStyleLabelsAndValues = TreeNodesAssociated_DrawStyleLabelsAndValues
    End Sub

End Class

''' <summary>
''' Links bundle carrying four style node lists on top of the base chart and bounding-box lists,
''' each stored straight from its constructor argument.
''' </summary>
Public Class Runtimelinks_LinesOrHistogram2D
    Inherits RuntimeLinks_LinkedChart
    Public TreeNodesAssociated_DrawStyleLabels As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleValues As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleAxis As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleGrid As List(Of TreeNode)
    Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid, ByVal TreeNodesAssociated_Chart As List(Of TreeNode), TreeNodesAssociated_DrawStyleLabels As List(Of TreeNode), TreeNodesAssociated_DrawStyleValues As List(Of TreeNode), TreeNodesAssociated_DrawStyleAxis As List(Of TreeNode), TreeNodesAssociated_DrawStyleGrid As List(Of TreeNode), TreeNodesAssociated_DrawStyleBoundingBox As List(Of TreeNode))
        MyBase.New(MultichartLinkedToGrid, TreeNodesAssociated_Chart, TreeNodesAssociated_DrawStyleBoundingBox)
        Me.TreeNodesAssociated_DrawStyleLabels = TreeNodesAssociated_DrawStyleLabels
        Me.TreeNodesAssociated_DrawStyleValues = TreeNodesAssociated_DrawStyleValues
        Me.TreeNodesAssociated_DrawStyleAxis = TreeNodesAssociated_DrawStyleAxis
        Me.TreeNodesAssociated_DrawStyleGrid = TreeNodesAssociated_DrawStyleGrid
    End Sub

 
End Class
