Imports AppBasics.PublicEnumerations
Imports AppBasics.P_AppBasics_Constants
''' <summary>
''' One ring of ticks and numbers of a scale. Drawing reads the non-serialized _p copies and the
''' owner's used range, not the public fields.
''' </summary>
<Serializable()> Public Class ScaleRuler : Implements AppBasics.IoggettoInteractive

    <NonSerialized> Private _StatusChanged As Boolean
    Public Property StatusChanged() As Boolean Implements AppBasics.IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property
    Public Property ItsFirstTimeEdit As Boolean = True Implements AppBasics.IoggettoInteractive.ItsFirstTimeEdit

    <NonSerialized> Private ScalaGraduata As ScalaGraduata

    Public Subdivisions As Integer = 10
    Public Numbers_Show As Boolean
    Public DrawStyleNumbers As AppBasics.DrawStyle
    Public Numbers_OffsetW As Integer
    Public Numbers_OffsetH As Integer
    Public Numbers_KeepH_Equal_W As Boolean = True 'the same value of W is kept in H
    Public DecimalPlaces As Integer = 1
    Public UseDigitSeparator As Boolean = True
    Public NumberFormat As AppBasics.PublicEnumerations.NumberFormat = AppBasics.VariabiliGlobali.G_NumberFormatSystem
    Public Prefix As String = String.Empty
    Public Suffix As String = String.Empty

    Public Lines_Show As Boolean
    Public DrawStyleLines As AppBasics.DrawStyle
    Public Lines_OffsetW As Integer
    Public Lines_OffsetH As Integer
    Public Lines_KeepH_Equal_W As Boolean = True 'the same value of W is kept in H
    Public Lines_Thickness As Single
    Public Lines_Length As Single

    Public SubdivisionMultiple As Integer = 3
    Public DivideBy As Double = 1

    Public IsSecondary As Boolean

    <NonSerialized> Private NumericalFormatString As String
    <NonSerialized> Private XPrimary As List(Of Double)

    <NonSerialized> Private CentroRettangoloRiferimento_p As Point
    <NonSerialized> Private Numbers_OffsetW_p As Integer 'versioni privati per il printing engine
    <NonSerialized> Private Numbers_OffsetH_p As Integer
    <NonSerialized> Private Lines_OffsetW_p As Integer
    <NonSerialized> Private Lines_OffsetH_p As Integer
    <NonSerialized> Private Lines_Thickness_p As Single
    <NonSerialized> Private Lines_Length_p As Single
    <NonSerialized> Private ShiftX_p As Integer
    <NonSerialized> Private ShiftY_p As Integer
    <NonSerialized> Public PosizioneLineeX As Integer
    <NonSerialized> Public PosizioneLineeY As Integer

    Public Sub New(ByVal ScalaGraduata As ScalaGraduata)
        Me.ScalaGraduata = ScalaGraduata
    End Sub

    Public Sub Backup() Implements AppBasics.IoggettoWithBackupRestore.Backup
        If DrawStyleNumbers IsNot Nothing Then DrawStyleNumbers.Backup_DrawStyle()
        If DrawStyleLines IsNot Nothing Then DrawStyleLines.Backup_DrawStyle()
    End Sub

    ''' <summary>
    ''' The owner reference is not serialized, so it is re-bound here from the links before the
    ''' styles are restored.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object) Implements AppBasics.IoggettoWithBackupRestore.Restore
        With CType(RuntimeLinks, RuntimeLinks_ScaleRuler)
            Me.ScalaGraduata = .ScalaGraduata
            If DrawStyleNumbers IsNot Nothing Then DrawStyleNumbers.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleDrawStyleNumbers))
            If DrawStyleLines IsNot Nothing Then DrawStyleLines.Restore_DrawStyle(MessagingSystem, New AppBasics.RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleDrawStyleLines))
        End With
    End Sub

    ''' <summary>
    ''' Angolo is in degrees. x is the position along the scale in the same units as the owner's
    ''' Span and drives the number shown. The owner's used range must be set before drawing.
    ''' </summary>
    Public Sub Disegna(ByVal Graphics As Graphics, ByVal x As Double, ByVal Angolo As Double, ByVal PrimaryScaleRuler As ScaleRuler)
        Dim Coseno As Double
        Dim Seno As Double

        'Calcola e asssegna i valori in radianti [rad]
        Dim RadAngolo As Double = Angolo * Math.PI / 180
        Coseno = Math.Cos(RadAngolo)
        Seno = Math.Sin(RadAngolo)

        If IsSecondary Then
            ' A secondary ruler has no centre shift of its own. It uses the primary's shift and
            ' the average of the two line offsets, so primary 88 and secondary 0 put the ticks 44
            ' px from centre, on the primary's ring.
            PosizioneLineeX = CentroRettangoloRiferimento_p.X + PrimaryScaleRuler.ShiftX_p + Coseno * (PrimaryScaleRuler.Lines_OffsetW_p + Lines_OffsetW_p) / 2
            PosizioneLineeY = CentroRettangoloRiferimento_p.Y + PrimaryScaleRuler.ShiftY_p + Seno * (PrimaryScaleRuler.Lines_OffsetH_p + Lines_OffsetH_p) / 2
        Else
            ' Offsets act as diameters, so they are halved. With an offset of 88 the tick sits 44
            ' px from the shifted centre along the angle.
            PosizioneLineeX = CentroRettangoloRiferimento_p.X + ShiftX_p + Coseno * Lines_OffsetW_p / 2
            PosizioneLineeY = CentroRettangoloRiferimento_p.Y + ShiftY_p + Seno * Lines_OffsetH_p / 2
        End If


        If Lines_Show Then
            With Graphics
                Dim Lines_Color As Color = DrawStyleLines.Forecolor
                Dim LineePennino As New Pen(Lines_Color, Lines_Thickness_p)
                Dim LineeA As Point
                Dim LineeB As Point
                With LineeA
                    .X = PosizioneLineeX
                    .Y = PosizioneLineeY
                End With
                With LineeB
                    ' The tick runs from the position back toward the centre by Lines_Length_p.
                    .X = LineeA.X - Lines_Length_p * Coseno
                    .Y = LineeA.Y - Lines_Length_p * Seno
                End With
                .DrawLine(LineePennino, LineeB, LineeA)
                LineePennino.Dispose()
            End With
        End If

        If Numbers_Show Then
            Dim TestoRotatoA As Single 'in un Kpi di 20%, era più basso di 1
            Dim TestoRotatoB As Single 'in un Kpi di 20%, era più basso di 1
            Dim SizeFTestoRotato As SizeF
            Dim ValueDaVisualizzare As Double

            ' Linear map from x to the value range. With MinValue_Usato 0, MaxValue_Usato 100,
            ' Span 180 and x 90 the value is 50.
            ValueDaVisualizzare = ScalaGraduata.MinValue_Usato + x / ScalaGraduata.Span * (ScalaGraduata.MaxValue_Usato - ScalaGraduata.MinValue_Usato)
            Dim TestoDaVisualizzare As String
            ' Only US and Italian formats produce text. Any other NumberFormat draws an empty
            ' string. DivideBy scales the shown value, so 1500 with DivideBy 1000 is shown as 1.5
            ' before formatting.
            Select Case NumberFormat
                Case AppBasics.PublicEnumerations.NumberFormat.US
                    TestoDaVisualizzare = Prefix & (ValueDaVisualizzare / DivideBy).ToString(NumericalFormatString, AppBasics.VariabiliGlobali.G_CultureUS) & Suffix
                Case AppBasics.PublicEnumerations.NumberFormat.Italian
                    TestoDaVisualizzare = Prefix & (ValueDaVisualizzare / DivideBy).ToString(NumericalFormatString, AppBasics.VariabiliGlobali.G_CultureIT) & Suffix
                Case Else
                    TestoDaVisualizzare = String.Empty
            End Select
            SizeFTestoRotato = Graphics.MeasureString(TestoDaVisualizzare, DrawStyleNumbers.Font)
            ' Numbers are anchored inward from the tick position by half their own offset.
            TestoRotatoA = PosizioneLineeX - Coseno * Numbers_OffsetW_p / 2
            TestoRotatoB = PosizioneLineeY - Seno * Numbers_OffsetH_p / 2
            ' The text box is aligned to the angle. At cosine 1 its left edge is on the anchor, at
            ' -1 its right edge, and at 0 it is centred. The next line does the same vertically
            ' with the sine.
            TestoRotatoA += (Coseno - 1) * SizeFTestoRotato.Width / 2
            TestoRotatoB += (Seno - 1) * SizeFTestoRotato.Height / 2
            Graphics.DrawString(TestoDaVisualizzare, DrawStyleNumbers.Font, DrawStyleNumbers.Brush_Forecolor, TestoRotatoA, TestoRotatoB)
        End If

    End Sub

    ''' <summary>
    ''' Converts the settings into the pixel values Disegna reads, for a gauge centred on Centro
    ''' whose drawing area is LarghezzaRiferimento by AltezzaRiferimento pixels. Offsets are
    ''' percentages of the width or height and act as diameters; thickness and length are
    ''' percentages of the smaller side. The shifts are already in pixels. It also refreshes the
    ''' number format.
    ''' </summary>
    Public Sub PreparaDisegno(ByVal Centro As Point, ByVal LarghezzaRiferimento As Integer, ByVal AltezzaRiferimento As Integer, ByVal ShiftX As Integer, ByVal ShiftY As Integer)
        Dim LatoMinore As Integer = Math.Min(LarghezzaRiferimento, AltezzaRiferimento)
        CentroRettangoloRiferimento_p = Centro
        ShiftX_p = ShiftX
        ShiftY_p = ShiftY
        Numbers_OffsetW_p = CInt(Numbers_OffsetW * LarghezzaRiferimento / 100)
        Numbers_OffsetH_p = CInt(Numbers_OffsetH * AltezzaRiferimento / 100)
        Lines_OffsetW_p = CInt(Lines_OffsetW * LarghezzaRiferimento / 100)
        Lines_OffsetH_p = CInt(Lines_OffsetH * AltezzaRiferimento / 100)
        Lines_Thickness_p = Math.Max(0.1F, CSng(Lines_Thickness * LatoMinore / 100))
        Lines_Length_p = CSng(Lines_Length * LatoMinore / 100)
        SetupNumericalFormatString()
    End Sub

    ''' <summary>
    ''' Linear version of Disegna: the tick for position x starts at XBordo and runs Lines_Length_p
    ''' pixels to the right at height Y; the number follows the tick, vertically centred on it.
    ''' PreparaDisegno must have run.
    ''' </summary>
    Public Sub DisegnaLineare(ByVal Graphics As Graphics, ByVal x As Double, ByVal XBordo As Single, ByVal Y As Single)
        If Lines_Show Then
            Using LineePennino As New Pen(DrawStyleLines.Forecolor, Lines_Thickness_p)
                Graphics.DrawLine(LineePennino, XBordo, Y, XBordo + Lines_Length_p, Y)
            End Using
        End If
        If Numbers_Show Then
            Dim TestoDaVisualizzare As String = TestoNumero(x)
            Dim SizeFTesto As SizeF = Graphics.MeasureString(TestoDaVisualizzare, DrawStyleNumbers.Font)
            Graphics.DrawString(TestoDaVisualizzare, DrawStyleNumbers.Font, DrawStyleNumbers.Brush_Forecolor, XBordo + Lines_Length_p + 2, Y - SizeFTesto.Height / 2)
        End If
    End Sub

    ''' <summary>
    ''' The text Disegna shows for position x: the value of the owner's used range at x, divided by
    ''' DivideBy, formatted and framed by Prefix and Suffix.
    ''' </summary>
    Private Function TestoNumero(ByVal x As Double) As String
        Dim ValueDaVisualizzare As Double = ScalaGraduata.MinValue_Usato + x / ScalaGraduata.Span * (ScalaGraduata.MaxValue_Usato - ScalaGraduata.MinValue_Usato)
        Select Case NumberFormat
            Case AppBasics.PublicEnumerations.NumberFormat.US
                Return Prefix & (ValueDaVisualizzare / DivideBy).ToString(NumericalFormatString, AppBasics.VariabiliGlobali.G_CultureUS) & Suffix
            Case AppBasics.PublicEnumerations.NumberFormat.Italian
                Return Prefix & (ValueDaVisualizzare / DivideBy).ToString(NumericalFormatString, AppBasics.VariabiliGlobali.G_CultureIT) & Suffix
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Must run after DecimalPlaces or UseDigitSeparator change, since Disegna reads only the
    ''' cached string. While it is Nothing, Double.ToString uses the general format.
    ''' </summary>
    Public Sub SetupNumericalFormatString()
        NumericalFormatString = AppBasics.Procedures_Application.NumberFormatString(DecimalPlaces, UseDigitSeparator)
    End Sub

    Public ReadOnly Property RestoreLinksType As System.Type Implements AppBasics.IoggettoWithBackupRestore.RestoreLinksType
        Get
            RestoreLinksType = GetType(RuntimeLinks_ScaleRuler)
        End Get
    End Property
End Class

Public Class RuntimeLinks_ScaleRuler
    Public ScalaGraduata As ScalaGraduata
    Public TreeNodesAssociated_DrawStyleDrawStyleNumbers As List(Of TreeNode)
    Public TreeNodesAssociated_DrawStyleDrawStyleLines As List(Of TreeNode)


    Public Sub New(ByVal ScalaGraduata As ScalaGraduata, ByVal TreeNodesAssociated_DrawStyleDrawStyleNumbers As List(Of TreeNode), ByVal TreeNodesAssociated_DrawStyleDrawStyleLines As List(Of TreeNode))
        Me.ScalaGraduata = ScalaGraduata
        Me.TreeNodesAssociated_DrawStyleDrawStyleNumbers = TreeNodesAssociated_DrawStyleDrawStyleNumbers
        Me.TreeNodesAssociated_DrawStyleDrawStyleLines = TreeNodesAssociated_DrawStyleDrawStyleLines
    End Sub
End Class
