' Draws one scale of a multi-gauge, either as a dial on the needle gauge or as a column of a
' linear gauge, and keeps its range, hand style, two rulers and automatic label. Each draw first
' sets the used range with CalcolaRangeUsato, then has both rulers convert their percentage
' settings to pixels through PreparaDisegno, then draws ticks and numbers, which read
' MinValue_Usato, MaxValue_Usato and Span back from this scale, and finally the hand or meter at
' FrazioneValoreRappresentato. A linked grid cell supplies the value when it is numeric, and
' ManageLinkToGridCell finds that cell again in the grid. Backup and Restore pass down to every
' owned part, with RuntimeLinks_ScalaGraduata carrying the tree-node lists each part needs.
Imports AppBasics.PublicEnumerations
Imports AppBasics.P_AppBasics_Constants
''' <summary>
''' Fields marked NonSerialized are rebuilt during each draw or when an editor opens, so they are
''' only meaningful after one of those has run.
''' </summary>
<Serializable()> Public Class ScalaGraduata : Inherits LayerGauge

    ''' <summary>
    ''' Nothing means the scale is unlinked and shows ValueRepresentedInPercentage instead of a cell
    ''' value.
    ''' </summary>
    Public LinkedCellInfo As LinkedCellInfo

    ''' <summary>
    ''' The configured range, which CalcolaRangeUsato may overwrite once from the linked cell.
    ''' </summary>
    Public MinValue As Double
    Public MaxValue As Double
    ''' <summary>
    ''' Copies of the range taken at the start of every draw; the rulers' number labels read these.
    ''' </summary>
    <NonSerialized> Public MinValue_Usato As Double
    <NonSerialized> Public MaxValue_Usato As Double
    ''' <summary>
    ''' Hand position used when no numeric cell is available, in percent of the range: 20 gives 0.2
    ''' of the span.
    ''' </summary>
    Public ValueRepresentedInPercentage As Integer
    <NonSerialized> Public TextLayerPropertiesForm As TextLayerPropertiesForm

    Public AutomaticTextLayer As TextLayer
    ''' <summary>
    ''' Angles are in degrees in screen coordinates, where y grows downward: the default Start 180
    ''' and Span 180 clockwise run from the left point over the top to the right point.
    ''' </summary>
    Public IncreaseClockwise As Boolean
    Public Start As Integer
    Public Span As Integer
    Public ShiftX As Integer
    Public ShiftY As Integer
    Public DrawStyleHand As AppBasics.DrawStyle
    ''' <summary>
    ''' Hand_Length is a percentage of the primary ruler's tick-ring radius, and Hand_BaseWidth is a
    ''' half-percentage of the smaller side of the drawing area.
    ''' </summary>
    Public Hand_Length As Integer
    Public Hand_BaseWidth As Single
    Public ScaleRuler_Primary As ScaleRuler
    Public ScaleRuler_Secondary As ScaleRuler

    Public RepresentativePoint As Point
    ''' <summary>
    ''' Serialized so that a reloaded scale keeps the range it took from its cell instead of
    ''' computing it again.
    ''' </summary>
    Public MinMaxComputedOnce As Boolean

    <NonSerialized> Public ScalaGraduataPropertiesForm As ScalaGraduataPropertiesForm

    ''' <summary>
    ''' Pixel shifts for the current needle draw, worked out from ShiftX and ShiftY.
    ''' </summary>
    <NonSerialized> Private ShiftX_p As Integer
    <NonSerialized> Private ShiftY_p As Integer

    Public Sub New(ByVal MultiGauge As MultiGauge)
        ' The base constructor must run first because AssignDefaults and NewLayerName read
        ' Me.MultiGauge.
        MyBase.New(MultiGauge)
        GaugeLayerType = AppBasics.PublicEnumerations.GaugeLayerType.Gauge
        AssignDefaults()
    End Sub

    ''' <summary>
    ''' Every colour below copies DrawStyleHand.BackColor, so the hand style has to be created
    ''' before the rulers and the text layer.
    ''' </summary>
    Public Sub AssignDefaults()
        Name_Layer = NewLayerName()
        Visible = True
        MinValue = 0
        MaxValue = 100
        IncreaseClockwise = True
        Start = 180
        Span = 180
        ValueRepresentedInPercentage = 20

        DrawStyleHand = New AppBasics.DrawStyle
        With DrawStyleHand
            ' Once other visible scales exist, a new scale is yellow and its ticks sit on a
            ' smaller ring (55 instead of 88), so it lies inside the earlier one.
            If Me.MultiGauge.ScaleGraduateVisibili_ListaInversa.Count > 0 Then
                .BackColor = Color.Yellow
            Else
                .BackColor = Color.Orange
            End If
            .OpacityPercentage_BackColor = 100
            ' Brushes and pens are rebuilt from the new colour; the hand is filled with
            ' Brush_BackColor.
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        ' With Lines_OffsetW 88 on a 400 px wide area, the ring radius is 176 px and the hand is
        ' 0.9 × 176 = 158.4 px long.
        Hand_Length = 90
        ' On a 400 × 300 area this gives a half base of 1.3 × 300 / 200 = 1.95 px.
        Hand_BaseWidth = 1.3

        ScaleRuler_Primary = New ScaleRuler(Me)
        With ScaleRuler_Primary
            ' Five subdivisions draw six primary ticks; on the default 0 to 100 range they are
            ' labelled 0, 20, 40, 60, 80 and 100.
            .Subdivisions = 5
            .Numbers_Show = True
            .DrawStyleNumbers = New AppBasics.DrawStyle
            With .DrawStyleNumbers
                .Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .Forecolor = DrawStyleHand.BackColor
                .OpacityPercentage_Forecolor = 100
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .Numbers_OffsetW = 22
            .Numbers_OffsetH = 22
            .Numbers_KeepH_Equal_W = True 'teh same value of W is kept in H
            .IsSecondary = False

            .Lines_Show = True
            .DrawStyleLines = New AppBasics.DrawStyle
            With .DrawStyleLines
                .Forecolor = DrawStyleHand.BackColor
                .OpacityPercentage_Forecolor = 100
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With

            If Me.MultiGauge.ScaleGraduateVisibili_ListaInversa.Count > 0 Then
                .Lines_OffsetW = 55
                .Lines_OffsetH = 55
            Else
                .Lines_OffsetW = 88
                .Lines_OffsetH = 88
            End If

            .Lines_Thickness = 0.9
            .Lines_Length = 3.3
            .Lines_KeepH_Equal_W = True 'teh same value of W is kept in H

        End With

        ScaleRuler_Secondary = New ScaleRuler(Me)
        With ScaleRuler_Secondary
            ' A multiple of 2 puts one secondary tick between each pair of primaries, which makes
            ' 10 positions of which 5 are drawn.
            .SubdivisionMultiple = 2
            .Numbers_Show = False
            .DrawStyleNumbers = New AppBasics.DrawStyle
            With .DrawStyleNumbers
                .Font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
                .Forecolor = DrawStyleHand.BackColor
                .OpacityPercentage_Forecolor = 100
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            .Numbers_OffsetW = 15
            .Numbers_OffsetH = 15
            .Numbers_KeepH_Equal_W = True 'teh same value of W is kept in H
            .IsSecondary = True

            .Lines_Show = True
            .DrawStyleLines = New AppBasics.DrawStyle
            With .DrawStyleLines
                .Forecolor = DrawStyleHand.BackColor
                .OpacityPercentage_Forecolor = 100
                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
            ' For a secondary ruler, Disegna averages this offset with the primary's, so 0 keeps
            ' secondary ticks on the primary's ring and a positive value pushes them out by half
            ' its pixel size.
            .Lines_OffsetW = 0
            .Lines_OffsetH = 0
            .Lines_Thickness = 0.3
            .Lines_Length = 1.4
            .Lines_KeepH_Equal_W = True 'the same value of W is kept in H
        End With

        AutomaticTextLayer = New TextLayer(MultiGauge)
        With AutomaticTextLayer
            ' "+" binds tighter than "&", so with two visible scales already present the label is
            ' "Kpi3".
            .Testo_TextLayer = "Kpi" & Me.MultiGauge.ScaleGraduateVisibili_ListaInversa.Count + 1
            .DrawStyleText.Forecolor = DrawStyleHand.BackColor

            .DrawStyleText.Font = New Font("Verdana", 13, FontStyle.Bold, GraphicsUnit.Pixel)
            .DrawStyleText.RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    ''' <summary>
    ''' The base state is saved first, then each owned part that exists.
    ''' </summary>
    Public Overrides Sub Backup()
        MyBase.Backup()
        If AutomaticTextLayer IsNot Nothing Then AutomaticTextLayer.Backup()
        If DrawStyleHand IsNot Nothing Then DrawStyleHand.Backup_DrawStyle()
        If ScaleRuler_Primary IsNot Nothing Then ScaleRuler_Primary.Backup()
        If ScaleRuler_Secondary IsNot Nothing Then ScaleRuler_Secondary.Backup()
        If LinkedCellInfo IsNot Nothing Then LinkedCellInfo.Backup_LinkedCellInfo()
    End Sub

    Public Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object)
        ' RuntimeLinks must be a RuntimeLinks_ScalaGraduata, otherwise CType throws; the base
        ' class gets a narrower links object built from the same MultiGauge and layer nodes.
        With CType(RuntimeLinks, RuntimeLinks_ScalaGraduata)
            MyBase.Restore(MessagingSystem, New RuntimeLinks_LayerGauge(.MultiGauge, .TreeNodesAssociated_LayerGauge))
            If AutomaticTextLayer IsNot Nothing Then
                AutomaticTextLayer.Restore(MessagingSystem, New RuntimeLinks_TextLayer(.MultiGauge, .TreeNodesAssociated_LayerGauge, .TreeNodesAssociated_DrawStyleDrawStyleText))
            End If
            If DrawStyleHand IsNot Nothing Then DrawStyleHand.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleHand))
            ' Restoring a ruler also sets its ScalaGraduata back-reference again, which is not
            ' serialized and which its number labels need; list 1 belongs to the primary ruler and
            ' list 2 to the secondary.
            If ScaleRuler_Primary.DrawStyleNumbers IsNot Nothing Then ScaleRuler_Primary.Restore(MessagingSystem, New RuntimeLinks_ScaleRuler(Me, .TreeNodesAssociated_DrawStyleDrawStyleNumbers1, .TreeNodesAssociated_DrawStyleDrawStyleLines1))
            If ScaleRuler_Secondary.DrawStyleNumbers IsNot Nothing Then ScaleRuler_Secondary.Restore(MessagingSystem, New RuntimeLinks_ScaleRuler(Me, .TreeNodesAssociated_DrawStyleDrawStyleNumbers2, .TreeNodesAssociated_DrawStyleDrawStyleLines2))
            If LinkedCellInfo IsNot Nothing Then LinkedCellInfo.Restore_LinkedCellInfo(MessagingSystem, Me)
        End With
    End Sub

    ''' <summary>
    ''' Looks up the grid cell that matches LinkedCellInfo and attaches it, or detaches the current
    ''' one when no cell matches. A message is stored only when the link state changes, so calling
    ''' this repeatedly does not repeat messages. Nothing happens without a ReportGridVisual.
    ''' </summary>
    Public Sub ManageLinkToGridCell(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal DoLinkedCellRestore As Boolean)
        Dim Cell As Cell
        Dim CellLoop As Cell

        If LinkedCellInfo Is Nothing Then Exit Sub

        With LinkedCellInfo
            'se trova una corrispondenza:
            If .ReportGridVisual IsNot Nothing Then
                If DoLinkedCellRestore Then LinkedCellInfo.Restore_LinkedCellInfo(MessagingSystem, Me)
                'cerco gli oggetti corrispondenti:
                Cell = Nothing
                ' The first matching cell in the collection's enumeration order is taken.
                For Each CellLoop In LinkedCellInfo.ReportGridVisual.CelleReportGrid.Values
                    With CellLoop
                        If .LinkedCellInfoMatch(MessagingSystem, LinkedCellInfo) Then
                            Cell = CellLoop
                            Exit For
                        End If
                    End With
                Next
                'se non lo trovo
                If Cell Is Nothing Then
                    ' The disconnection message appears only when a cell was attached before.
                    If LinkedCellInfo.AssociatedCell IsNot Nothing Then
                        MessagingSystem.StoreMultiLineInfoText(vbCrLf & vbCrLf & "Scale """ & Name_Layer & """ has been disconnected from a cell." & vbCrLf & "It will be reconnected to the same cell if the cell is recreated." & vbCrLf & vbCrLf & LinkedCellInfo.AssociatedCell.CreaCellInformation(MessagingSystem).ToString)
                    End If
                    LinkedCellInfo.AssociatedCell = Nothing
                    'se invece lo trovo
                Else
                    ' The reconnection message appears only when no cell was attached before.
                    If LinkedCellInfo.AssociatedCell Is Nothing Then MessagingSystem.StoreMultiLineInfoText(vbCrLf & vbCrLf & "Scale """ & Name_Layer & """ has been reconnected to a cell which has been recreated" & vbCrLf & vbCrLf & Cell.CreaCellInformation(MessagingSystem).ToString)
                    LinkedCellInfo.AssociatedCell = Cell
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' CalcolaRangeUsato and FrazioneValoreRappresentato call CDbl on the cell value only after
    ''' this returns True.
    ''' </summary>
    Public Function PossoUsareValoreCellaPerchePresenteENumerico() As Boolean
        If LinkedCellInfo IsNot Nothing AndAlso LinkedCellInfo.AssociatedCell IsNot Nothing Then
            If IsNumeric(LinkedCellInfo.AssociatedCell.Value) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sets the range the rulers and the hand use. A scale linked to a numeric cell gets, the first
    ''' time only, a range from zero to the value rounded up to its leading digit (737 gives 0 to
    ''' 800, -45 gives -50 to 0), stored in MinValue and MaxValue; afterwards, and for unlinked
    ''' scales, the range is MinValue to MaxValue.
    ''' </summary>
    Private Sub CalcolaRangeUsato()
        If Not MinMaxComputedOnce AndAlso PossoUsareValoreCellaPerchePresenteENumerico() Then
            Dim Valore As Double = CDbl(LinkedCellInfo.AssociatedCell.Value)
            ' A zero value leaves the range unchanged but still marks it as computed, so a later
            ' nonzero value will not resize it.
            If Valore <> 0 Then
                ' An exact power gets no headroom: 1000 has magnitude 1000 and ceiling 1, which
                ' gives 0 to 1000. Small values work too: 0.042 has magnitude 0.01 and ceiling 5,
                ' which gives 0 to 0.05.
                Dim Magnitudo As Double = 10 ^ Math.Floor(Math.Log10(Math.Abs(Valore)))
                Dim Estremo As Double = Math.Ceiling(Math.Abs(Valore) / Magnitudo) * Magnitudo
                If Valore > 0 Then
                    MinValue = 0
                    MaxValue = Estremo
                Else
                    MinValue = -Estremo
                    MaxValue = 0
                End If
            End If
            MinMaxComputedOnce = True
        End If
        ' Copied on every call, so unlinked scales also have a valid used range before the rulers
        ' draw.
        MinValue_Usato = MinValue
        MaxValue_Usato = MaxValue
    End Sub

    ''' <summary>
    ''' Fraction of the range the hand points at, from 0 to 1: the linked cell value when it can be
    ''' used, otherwise ValueRepresentedInPercentage. Values outside the range stop at its ends, and
    ''' an empty range gives 0.
    ''' </summary>
    Private Function FrazioneValoreRappresentato() As Double
        Dim Frazione As Double
        If PossoUsareValoreCellaPerchePresenteENumerico() Then
            ' For example, 650 on a 0 to 800 range gives 0.8125.
            Frazione = (CDbl(LinkedCellInfo.AssociatedCell.Value) - MinValue_Usato) / (MaxValue_Usato - MinValue_Usato)
        Else
            ' VB's "/" divides as Double, so 20 gives 0.2 and not 0.
            Frazione = ValueRepresentedInPercentage / 100
        End If
        If Double.IsNaN(Frazione) OrElse Double.IsInfinity(Frazione) Then Return 0
        Return Math.Max(0, Math.Min(1, Frazione))
    End Function

    ''' <summary>
    ''' Draws the scale as a dial inside the needle gauge's margins: secondary ticks, primary ticks
    ''' and numbers along the arc from Start over Span degrees (clockwise when IncreaseClockwise),
    ''' then the hand at the represented value. Shifts are half-percent of the drawing area and a
    ''' positive ShiftY moves up. The hand is Hand_Length percent of the primary ruler's radius
    ''' and Hand_BaseWidth percent of the smaller side wide at the hub. The hub becomes
    ''' RepresentativePoint. As with the other layers, the reference rectangle is given back as it
    ''' came, even when drawing fails.
    ''' </summary>
    Public Overrides Sub DisegnaLayer_Needle(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle)
        ' These exits come before the Try, so the Finally does not run and RettangoloRiferimento
        ' stays exactly as it was passed in.
        If MultiGauge.NeedleGauge2D Is Nothing Then Exit Sub
        If Not Me.Visible Then Exit Sub
        Dim R As Rectangle = MultiGauge.NeedleGauge2D.RettangoloDisegnoDaRettangoloRiferimento(RettangoloRiferimento)
        Try
            ' Must run before the rulers draw, because their labels and the hand read the used
            ' range.
            CalcolaRangeUsato()
            Dim Centro As New Point(R.X + R.Width \ 2, R.Y + R.Height \ 2)
            ' ShiftX 20 on a 400 px width moves 8000 \ 200 = 40 px right; ShiftY 10 on a 300 px
            ' height gives -15, which is up on screen.
            ShiftX_p = (Me.ShiftX * R.Width) \ 200
            ShiftY_p = -(Me.ShiftY * R.Height) \ 200
            ' Both rulers get the same centre and shifts; the secondary ignores its own shifts in
            ' Disegna and reads the primary's.
            ScaleRuler_Primary.PreparaDisegno(Centro, R.Width, R.Height, ShiftX_p, ShiftY_p)
            ScaleRuler_Secondary.PreparaDisegno(Centro, R.Width, R.Height, ShiftX_p, ShiftY_p)
            ' A value of -1 makes angles decrease from Start, which runs counter-clockwise on
            ' screen.
            Dim Verso As Integer = If(IncreaseClockwise, 1, -1)

            ' Secondary ticks split every primary interval into SubdivisionMultiple parts; those
            ' falling on a primary tick are left to the primary ruler.
            Dim NumeroPrimarie As Integer = Math.Max(1, ScaleRuler_Primary.Subdivisions)
            Dim Multiplo As Integer = Math.Max(1, ScaleRuler_Secondary.SubdivisionMultiple)
            Dim NumeroSecondarie As Integer = NumeroPrimarie * Multiplo
            ' With 5 primaries and multiple 2, K = 1, 3, 5, 7 and 9 are drawn at x = 18, 54, 90,
            ' 126 and 162 degrees into a 180-degree span.
            For K As Integer = 0 To NumeroSecondarie
                If K Mod Multiplo <> 0 Then
                    Dim x As Double = Span * K / NumeroSecondarie
                    ' x is the offset within the span, which sets the label value; the angle is
                    ' where the tick goes on screen. The primary ruler is passed so a secondary
                    ' can use its ring and shift.
                    ScaleRuler_Secondary.Disegna(Graphics, x, Start + Verso * x, ScaleRuler_Primary)
                End If
            Next
            ' Both ends are included, so there are Subdivisions + 1 ticks; with Span 360 the first
            ' and last ticks overlap.
            For K As Integer = 0 To NumeroPrimarie
                Dim x As Double = Span * K / NumeroPrimarie
                ScaleRuler_Primary.Disegna(Graphics, x, Start + Verso * x, ScaleRuler_Primary)
            Next

            ' Hand
            Dim Hub As New PointF(Centro.X + ShiftX_p, Centro.Y + ShiftY_p)
            ' A fraction of 0.2 with Start 180, Span 180 and clockwise gives 216 degrees, which
            ' points left and up.
            Dim AngoloRadianti As Double = (Start + Verso * FrazioneValoreRappresentato() * Span) * Math.PI / 180
            ' The primary offset is a percentage of the width used as a diameter, hence the
            ' division by 200; separate X and Y lengths keep the tip on the same ellipse as the
            ' ticks when width and height differ.
            Dim LunghezzaX As Double = Hand_Length / 100 * ScaleRuler_Primary.Lines_OffsetW * R.Width / 200
            Dim LunghezzaY As Double = Hand_Length / 100 * ScaleRuler_Primary.Lines_OffsetH * R.Height / 200
            ' The half base never drops below 1 px.
            Dim MezzaBase As Double = Math.Max(1, Hand_BaseWidth * Math.Min(R.Width, R.Height) / 200)
            Dim Coseno As Double = Math.Cos(AngoloRadianti)
            Dim Seno As Double = Math.Sin(AngoloRadianti)
            Dim Punta As New PointF(CSng(Hub.X + Coseno * LunghezzaX), CSng(Hub.Y + Seno * LunghezzaY))
            ' The base runs across the hand at the hub, with a short tail behind it.
            Dim BaseA As New PointF(CSng(Hub.X - Seno * MezzaBase), CSng(Hub.Y + Coseno * MezzaBase))
            Dim BaseB As New PointF(CSng(Hub.X + Seno * MezzaBase), CSng(Hub.Y - Coseno * MezzaBase))
            ' The tail point lies three half-bases behind the hub, and the polygon order tip,
            ' side, tail, side draws a kite.
            Dim Coda As New PointF(CSng(Hub.X - Coseno * MezzaBase * 3), CSng(Hub.Y - Seno * MezzaBase * 3))
            Graphics.FillPolygon(DrawStyleHand.Brush_BackColor, New PointF() {Punta, BaseA, Coda, BaseB})
            ' The hub disc has a diameter of four half-bases, which covers the base of the kite.
            Graphics.FillEllipse(DrawStyleHand.Brush_BackColor, CSng(Hub.X - MezzaBase * 2), CSng(Hub.Y - MezzaBase * 2), CSng(MezzaBase * 4), CSng(MezzaBase * 4))
            RepresentativePoint = Point.Round(Hub)
        Catch ex As Exception
        Finally
            ' Runs whether or not drawing threw, and converts the drawing area back into the
            ' caller's reference rectangle.
            RettangoloRiferimento = MultiGauge.NeedleGauge2D.RettangoloRiferimentoDaRettangoloDisegno(R)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the scale as one column of a linear gauge, centred on PosizioneX between the parent's
    ''' Top and Base: the container, the meter filled up to the represented value, the ticks and
    ''' numbers on the right of the container, and, when the parent shows them, the automatic text
    ''' centred under the column. The middle of the column becomes RepresentativePoint. The
    ''' reference rectangle is not changed.
    ''' </summary>
    Public Overrides Sub DisegnaLayer_Linear(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle, ByVal PosizioneX As Double, ByVal ParentLinearGauge As LinearGauge2D)
        ' Everything, including the visibility check, is inside the Try; an exception stops
        ' drawing quietly and keeps the previous RepresentativePoint.
        Try
            If Not Visible Then Exit Sub
            CalcolaRangeUsato()
            With ParentLinearGauge
                ' Top is above Base on screen, so a non-positive height means there is nothing to
                ' draw.
                Dim Altezza As Integer = .Base - .Top
                If Altezza <= 0 Then Exit Sub
                Dim RettangoloContainer As New Rectangle(CInt(PosizioneX - .Width_Container / 2), .Top, Math.Max(1, CInt(.Width_Container)), Altezza)
                If .DrawStyle_Containers IsNot Nothing Then
                    AppBasics.Procedures_Graphics.DrawGradientRectangle(Graphics, RettangoloContainer, .DrawStyle_Containers.BackColor, .DrawStyle_Containers.AlphaLevel_BackColor, .DarkGain_Containers, .LightGain_Containers, False)
                End If

                ' A height of 200 and a fraction of 0.8125 give 162.5, which CInt rounds to the
                ' even number 162; the meter grows upward from Base.
                Dim AltezzaMeter As Integer = CInt(Altezza * FrazioneValoreRappresentato())
                If AltezzaMeter > 0 Then
                    Dim RettangoloMeter As New Rectangle(CInt(PosizioneX - .Width_Meter / 2), .Base - AltezzaMeter, Math.Max(1, CInt(.Width_Meter)), AltezzaMeter)
                    AppBasics.Procedures_Graphics.DrawGradientRectangle(Graphics, RettangoloMeter, DrawStyleHand.BackColor, .AlphaLevel_KPI, .DarkGain_KPI, .LightGain_KPI, False)
                End If

                ' Ticks and numbers start at the right edge of the container; with StyleTacche1 the
                ' ticks start inside it, at the middle of the column.
                Dim XBordo As Single = If(.StyleTacche1, CSng(PosizioneX), CSng(RettangoloContainer.Right))
                Dim Centro As New Point(CInt(PosizioneX), .Top + Altezza \ 2)
                ' Altezza is passed as both sides, so tick thickness and length scale with the
                ' column height; the ring offsets computed here are not read by DisegnaLineare.
                ScaleRuler_Primary.PreparaDisegno(Centro, Altezza, Altezza, 0, 0)
                ScaleRuler_Secondary.PreparaDisegno(Centro, Altezza, Altezza, 0, 0)
                Dim NumeroPrimarie As Integer = Math.Max(1, ScaleRuler_Primary.Subdivisions)
                Dim Multiplo As Integer = Math.Max(1, ScaleRuler_Secondary.SubdivisionMultiple)
                Dim NumeroSecondarie As Integer = NumeroPrimarie * Multiplo
                ' The split into ticks matches the dial's, and x stays span-relative so the labels
                ' match. Y runs from Base for K = 0 up to Top: on a 200 px column with 10
                ' secondaries, K = 3 sits 60 px above Base.
                For K As Integer = 0 To NumeroSecondarie
                    If K Mod Multiplo <> 0 Then
                        ScaleRuler_Secondary.DisegnaLineare(Graphics, Span * K / NumeroSecondarie, XBordo, CSng(.Base - Altezza * K / NumeroSecondarie))
                    End If
                Next
                For K As Integer = 0 To NumeroPrimarie
                    ScaleRuler_Primary.DisegnaLineare(Graphics, Span * K / NumeroPrimarie, XBordo, CSng(.Base - Altezza * K / NumeroPrimarie))
                Next

                ' The label is centred on the column using its measured width and placed
                ' SharedAutomaticTextDistance below Base.
                If .DisplayAutomaticTextLayers AndAlso AutomaticTextLayer IsNot Nothing AndAlso AutomaticTextLayer.Visible Then
                    Dim SizeTxt As SizeF = AutomaticTextLayer.SizeStringa(Graphics)
                    AutomaticTextLayer.DrawAt(Graphics, New Point(CInt(PosizioneX - SizeTxt.Width / 2), .Base + .SharedAutomaticTextDistance), SizeTxt)
                End If

                RepresentativePoint = Centro
            End With
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Function Icon_Layer() As AppBasics.PublicEnumerations.Icone
        Return AppBasics.PublicEnumerations.Icone.GaugeSemiCircularo
    End Function

    Public Overrides Function NewLayerName() As String
        ' The base name "Scale" is checked against the names already used in the multi-gauge.
        Return AppBasics.Procedures_Application.GeneraNuovoNome("Scale", Me.MultiGauge.NamesOfLayerInUse, True)
    End Function

    ''' <summary>
    ''' Keeps at most one properties form per scale: a live form is brought forward, otherwise a new
    ''' one is bound to this scale and the notification delegate. DoEvents lets the form paint
    ''' before returning.
    ''' </summary>
    Public Overrides Sub EditLayer(ByVal OwnerForm As System.Windows.Forms.Form, ByRef ScalaGraduata_RemoteNotificationStatusChanged As AppBasics.Delegates_AppBasics.HandlerRealTimeInteraction)
        If ScalaGraduataPropertiesForm IsNot Nothing AndAlso Not ScalaGraduataPropertiesForm.IsDisposed Then
            With ScalaGraduataPropertiesForm
                .Activate()
            End With
        Else
            ScalaGraduataPropertiesForm = New ScalaGraduataPropertiesForm
            With ScalaGraduataPropertiesForm
                .ScalaGraduata = Me
                .ScalaGraduata_RemoteNotificationStatusChanged = ScalaGraduata_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        End If
        Application.DoEvents()
    End Sub

    Public Overrides Sub ActivateForm()
        If ScalaGraduataPropertiesForm IsNot Nothing AndAlso Not ScalaGraduataPropertiesForm.IsDisposed Then
            ' A minimized form is left minimized.
            If ScalaGraduataPropertiesForm.WindowState <> FormWindowState.Minimized Then ScalaGraduataPropertiesForm.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as EditLayer, but the form edits AutomaticTextLayer.
    ''' </summary>
    Public Sub EditAutomaticTextLayer(ByVal OwnerForm As System.Windows.Forms.Form, ByRef TextLayer_RemoteNotificationStatusChanged As AppBasics.Delegates_AppBasics.HandlerRealTimeInteraction)
        If TextLayerPropertiesForm IsNot Nothing AndAlso Not TextLayerPropertiesForm.IsDisposed Then
            With TextLayerPropertiesForm
                .Activate()
            End With
        Else
            TextLayerPropertiesForm = New TextLayerPropertiesForm
            With TextLayerPropertiesForm
                .TextLayer = AutomaticTextLayer
                .TextLayer_RemoteNotificationStatusChanged = TextLayer_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        End If
        Application.DoEvents()
    End Sub

    Public Overrides ReadOnly Property RestoreLinksType As System.Type
        Get
            ' Tells callers which links object Restore expects to receive.
            RestoreLinksType = GetType(RuntimeLinks_ScalaGraduata)
        End Get
    End Property
End Class

''' <summary>
''' Carries the tree-node lists for each owned style: the "1" lists go to the primary ruler and the
''' "2" lists to the secondary ruler.
''' </summary>
Public Class RuntimeLinks_ScalaGraduata : Inherits RuntimeLinks_LayerGauge
    Public TreeNodesAssociated_DrawStyleHand As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleDrawStyleText As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleDrawStyleNumbers1 As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleDrawStyleLines1 As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleDrawStyleNumbers2 As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleDrawStyleLines2 As List(Of TreeNode)

    Public Sub New(ByVal MultiGauge As MultiGauge, ByVal TreeNodesAssociated_LayerGauge As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleHand As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleDrawStyleText As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleDrawStyleNumbers1 As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleDrawStyleLines1 As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleDrawStyleNumbers2 As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleDrawStyleLines2 As List(Of TreeNode))
        MyBase.New(MultiGauge, TreeNodesAssociated_LayerGauge)

        Me.TreeNodesAssociated_DrawStyleHand = TreeNodesAssociated_DrawStyleHand
        Me.TreeNodesAssociated_DrawStyleDrawStyleText = TreeNodesAssociated_DrawStyleDrawStyleText
        Me.TreeNodesAssociated_DrawStyleDrawStyleNumbers1 = TreeNodesAssociated_DrawStyleDrawStyleNumbers1
        Me.TreeNodesAssociated_DrawStyleDrawStyleLines1 = TreeNodesAssociated_DrawStyleDrawStyleLines1
        Me.TreeNodesAssociated_DrawStyleDrawStyleNumbers2 = TreeNodesAssociated_DrawStyleDrawStyleNumbers2
        Me.TreeNodesAssociated_DrawStyleDrawStyleLines2 = TreeNodesAssociated_DrawStyleDrawStyleLines2

    End Sub
End Class
