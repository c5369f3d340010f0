' Draws a network of relations. Each RelazioneGrafica chooses the shortest of its candidate
' polylines and turns it into a GraphicsPath that ends in a small rectangle. TracciaRete, in the
' four Auto modes, first has AssegnaColoriEtPenAutomatici set each relation's colour, pen width
' and dash style, either uniformly, from a ten-colour cycle, or graded by signed strength. It then
' strokes every path. Each relation's path must be built beforehand, because TracciaRete only
' reads PathTracciata.
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Math

Public Class RelazioneGrafica
    Public TracciatiAlternativi As New List(Of PointF())
    Public TracciatoOttimale As PointF()

    Public PathTracciata As GraphicsPath

    ''' <summary>
    ''' Signed strength of the relation. The graded modes use its absolute value to pick the colour
    ''' index and the pen width, so indexes stay inside the palettes only while that value is at
    ''' most 1.
    ''' </summary>
    Public ForzaRelativaSegnataRelazione As Double

    Public ColoreRelazione As Color
    Public SpessorePen As Integer
    Public DashStylePenna As DashStyle


    Public Sub CalcolaTracciatoOttimaleEtPathTracciata()
        ' Compares candidates only by the Manhattan length of the segment from point 1 to point 2,
        ' so each needs at least three points. For the points (0,0), (10,0) and (10,5) that length
        ' is 0 + 5 = 5. Ties keep the earlier candidate, and with no candidates TracciatoOttimale
        ' keeps its previous value.
        Dim DistanzaTotTmp As Double = Double.MaxValue
        For Each TracciatoAlt As PointF() In TracciatiAlternativi
            Dim DistanzaAlt As Double = Abs(TracciatoAlt(2).X - TracciatoAlt(1).X) + Abs(TracciatoAlt(2).Y - TracciatoAlt(1).Y)
            If DistanzaAlt < DistanzaTotTmp Then
                TracciatoOttimale = TracciatoAlt
                DistanzaTotTmp = DistanzaAlt
            End If
        Next

        PathTracciata = New GraphicsPath
        PathTracciata.AddLines(TracciatoOttimale)
        Dim LastPt As PointF = PathTracciata.GetLastPoint
        ' A rectangle 1 wide and 4 tall at the last point closes the path; the Single coordinates
        ' are rounded to integers when the Rectangle is built.
        Dim PuntaFrecciaPath As New Rectangle(LastPt.X, LastPt.Y, 1, 4)
        PathTracciata.AddRectangle(PuntaFrecciaPath)
    End Sub
End Class

Public Class ReteGrafica
    Public RelazioniGrafiche As New List(Of RelazioneGrafica)

    Public ModalitaTracciamento As ModalitaDiTracciamento


    Public ColoreUnicoPerTutti As Color
    Public SpessoreUnicoPerTutti As Integer
    Public DashStyleUnicoPerTutti As DashStyle

    Public MassimoSpessoreRelazioniGraduate As Integer

    Public ColoreGradualeNonNegativi_Inizio As Color
    Public ColoreGradualeNonNegativi_Fine As Color
    Public ColoreGradualeNegativi_Inizio As Color
    Public ColoreGradualeNegativi_Fine As Color

    Public NumeroSfumaturePerColoreGradualeNonNegativi As Integer
    Public NumeroSfumaturePerColoreGradualeNegativi As Integer

    Private _VettoreColoriGradualiNonNegativi As Color()
    Private _VettoreColoriGradualiNegativi As Color()

    Private _VettoreColoriCiclici As Color()

    Public Enum ModalitaDiTracciamento
        NonImpostato
        Auto_IgnoraForzaUsaSpessoreColoreDashstyleUniciPerTutti
        Auto_IgnoraForzaPreserveWidthFissaPaletteColoriCiclica
        Auto_GraduaLarghezzaInBaseForzaUsando1Colore
        Auto_GraduaLarghezzaInBaseForzaUsando2ColoriSecondoSegno
        Manual_UsaProprietaImpostata
        ColoreGrassettoInEvidenzaMTO
        SpessoreUnicoBlu
    End Enum


    ''' <summary>
    ''' Palettes are rebuilt on every call from the current colours and shade counts, before any
    ''' relation is styled.
    ''' </summary>
    Public Function AssegnaColoriEtPenAutomatici() As Color
        Select Case ModalitaTracciamento
            Case ModalitaDiTracciamento.Auto_GraduaLarghezzaInBaseForzaUsando1Colore
                _VettoreColoriGradualiNonNegativi = Procedures_Graphics.GeneraVettoreTransizioneColori(NumeroSfumaturePerColoreGradualeNonNegativi, ColoreGradualeNonNegativi_Inizio, ColoreGradualeNonNegativi_Fine)
            Case ModalitaDiTracciamento.Auto_GraduaLarghezzaInBaseForzaUsando2ColoriSecondoSegno
                _VettoreColoriGradualiNonNegativi = Procedures_Graphics.GeneraVettoreTransizioneColori(NumeroSfumaturePerColoreGradualeNonNegativi, ColoreGradualeNonNegativi_Inizio, ColoreGradualeNonNegativi_Fine)
                _VettoreColoriGradualiNegativi = Procedures_Graphics.GeneraVettoreTransizioneColori(NumeroSfumaturePerColoreGradualeNegativi, ColoreGradualeNegativi_Inizio, ColoreGradualeNegativi_Fine)
            Case ModalitaDiTracciamento.Auto_IgnoraForzaUsaSpessoreColoreDashstyleUniciPerTutti

            Case ModalitaDiTracciamento.Auto_IgnoraForzaPreserveWidthFissaPaletteColoriCiclica
                ' Ten colours, matched by the Mod 10 below.
                _VettoreColoriCiclici = {Color.RoyalBlue, Color.Crimson, Color.BlueViolet, Color.DeepPink, _
                    Color.DodgerBlue, Color.OrangeRed, Color.Violet, Color.Orange, Color.ForestGreen, Color.SteelBlue}

        End Select

        Dim CountRelazioni As Integer
        For Each RelGr As RelazioneGrafica In RelazioniGrafiche
            If RelGr IsNot Nothing Then
                With RelGr
                    Dim IndexColoreGR As Integer
                    Dim IndexColoreGR_Negativi As Integer

                    Select Case ModalitaTracciamento
                        Case ModalitaDiTracciamento.Auto_GraduaLarghezzaInBaseForzaUsando1Colore
                            If Double.IsNaN(.ForzaRelativaSegnataRelazione) Then
                                .ForzaRelativaSegnataRelazione = 0
                            End If
                            ' The colour index is rounded: with 5 shades, strength 0.6 gives 2.4,
                            ' so index 2, and 0.7 gives 2.8, so index 3. With a maximum width of
                            ' 10, strength 0.6 gives width 6. NaN strength was turned into 0 just
                            ' above.
                            IndexColoreGR = Abs(.ForzaRelativaSegnataRelazione) * (NumeroSfumaturePerColoreGradualeNonNegativi - 1)
                            .ColoreRelazione = _VettoreColoriGradualiNonNegativi(IndexColoreGR)
                            .SpessorePen = Abs(.ForzaRelativaSegnataRelazione) * MassimoSpessoreRelazioniGraduate
                            .DashStylePenna = DashStyleUnicoPerTutti

                        Case ModalitaDiTracciamento.Auto_GraduaLarghezzaInBaseForzaUsando2ColoriSecondoSegno
                            If Double.IsNaN(.ForzaRelativaSegnataRelazione) Then
                                .ForzaRelativaSegnataRelazione = 0
                            End If


                            ' Both indexes are computed from the same strength. The sign then
                            ' chooses the palette, and a strength of 0 counts as non-negative.
                            IndexColoreGR = Abs(.ForzaRelativaSegnataRelazione) * (NumeroSfumaturePerColoreGradualeNonNegativi - 1)
                            IndexColoreGR_Negativi = Abs(.ForzaRelativaSegnataRelazione) * (NumeroSfumaturePerColoreGradualeNegativi - 1)

                            If .ForzaRelativaSegnataRelazione >= 0 Then
                                .ColoreRelazione = _VettoreColoriGradualiNonNegativi(IndexColoreGR)
                            Else
                                .ColoreRelazione = _VettoreColoriGradualiNegativi(IndexColoreGR_Negativi)
                            End If

                            .SpessorePen = Abs(.ForzaRelativaSegnataRelazione) * MassimoSpessoreRelazioniGraduate
                            .DashStylePenna = DashStyleUnicoPerTutti


                        Case ModalitaDiTracciamento.Auto_IgnoraForzaUsaSpessoreColoreDashstyleUniciPerTutti
                            .SpessorePen = SpessoreUnicoPerTutti
                            .ColoreRelazione = ColoreUnicoPerTutti
                            .DashStylePenna = DashStyleUnicoPerTutti

                        Case ModalitaDiTracciamento.Auto_IgnoraForzaPreserveWidthFissaPaletteColoriCiclica
                            .SpessorePen = SpessoreUnicoPerTutti
                            ' The counter grows only for relations that are not Nothing in this
                            ' mode, so the eleventh styled relation takes RoyalBlue again.
                            .ColoreRelazione = _VettoreColoriCiclici(CountRelazioni Mod 10)
                            .DashStylePenna = DashStyleUnicoPerTutti
                            CountRelazioni += 1

                        ' Manual leaves each relation's own settings alone; modes with no Case
                        ' here, such as NonImpostato, also leave relations unchanged.
                        Case ModalitaDiTracciamento.Manual_UsaProprietaImpostata
                            'NOP
                    End Select
                End With
            End If
        Next
    End Function

    Public Sub TracciaRete(Graphics As Graphics)

        ' Only the four Auto modes recompute styles; every other mode draws with whatever is
        ' already stored on each relation.
        Select Case ModalitaTracciamento
            Case ModalitaDiTracciamento.Auto_IgnoraForzaUsaSpessoreColoreDashstyleUniciPerTutti, _
                ModalitaDiTracciamento.Auto_IgnoraForzaPreserveWidthFissaPaletteColoriCiclica, _
                ModalitaDiTracciamento.Auto_GraduaLarghezzaInBaseForzaUsando1Colore, _
                ModalitaDiTracciamento.Auto_GraduaLarghezzaInBaseForzaUsando2ColoriSecondoSegno
                AssegnaColoriEtPenAutomatici()

            Case ModalitaDiTracciamento.Manual_UsaProprietaImpostata
                'NOP 
        End Select

        For Each RelazioneGrafica As RelazioneGrafica In RelazioniGrafiche
            With RelazioneGrafica
                ' Graded widths can round to 0, so the pen is at least 1 pixel wide; Using
                ' disposes each pen after its path is drawn.
                Using PenTmp As New Pen(.ColoreRelazione, Max(.SpessorePen, 1))
                    PenTmp.DashStyle = .DashStylePenna
                    Graphics.DrawPath(PenTmp, .PathTracciata)
                End Using
            End With
        Next
    End Sub

End Class
