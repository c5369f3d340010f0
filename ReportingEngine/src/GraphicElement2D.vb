' Holds the laid-out geometry, texts and colour source of one element of a 2D histogram or line
' chart, and paints that element onto a Graphics. The public fields are filled before painting.
' Each Disegna method then reads them together with the chart settings reached through
' SequenzaElementiGrafici.LinesOrHistogram2D, where Ruotato swaps the roles of X and Y.
' DisegnaComeElementoIstogramma2D paints a bar and DisegnaComeElementoBande2D a ball at the
' element's far end. DisegnaValore writes the value text, and DisegnaLabel_Vicina draws the near
' label, recording OrigineStringa and, on rotated charts, RightEndPointStringa.
Option Explicit On
Option Strict On

Imports System.Drawing.Drawing2D
Imports AppBasics
Imports AppBasics.PublicEnumerations

Public Class GraphicElement2D

#Region "Attributi"
    ''' <summary>
    ''' Owning sequence. Every drawing method dereferences its LinesOrHistogram2D, so it has to be
    ''' set before any of them is called.
    ''' </summary>
    Public SequenzaElementiGrafici As SequenzaElementiGrafici

    Public CellOrValueIsNothing As Boolean

    ''' <summary>
    ''' Start of the element's slot along the category axis: X on upright charts, Y on rotated ones.
    ''' </summary>
    Public PosizioneNearAssiale As Integer
    Public PosizioneFarAssiale As Integer

    ''' <summary>
    ''' Width of the slot across the category axis. Bars use it as their thickness, and labels,
    ''' values and balls are centred at PosizioneNearAssiale plus half of it.
    ''' </summary>
    Public AmpiezzaAssialeRettangolo As Integer

    ''' <summary>
    ''' Extent of the bar along the value axis. Value placement treats upright bars as growing up
    ''' from CoordinataBaseChart (base minus Lunghezza) and rotated bars as growing right from it
    ''' (base plus Lunghezza).
    ''' </summary>
    Public Lunghezza As Integer

    Public StringaLabel_Vicina As String
    ''' <summary>
    ''' Measured text sizes; they drive the centring and the size of the background rectangles drawn
    ''' behind label and value text.
    ''' </summary>
    Public SizeLabel_Vicina As SizeF
    Public StringaLabel_Lontana As String
    Public SizeLabel_Lontana As SizeF
    Public StringaValore As String
    Public SizeValore As SizeF

    ''' <summary>
    ''' Value-axis end of the element. It is the top edge of an upright bar and the ball's centre on
    ''' the value axis: Y when upright, X when rotated.
    ''' </summary>
    Public FarEnd As Integer
    ''' <summary>
    ''' Written by DisegnaLabel_Vicina only on rotated charts, as the point where the label ends; on
    ''' upright charts it keeps whatever value it had.
    ''' </summary>
    Public RightEndPointStringa As Point
    Public OrigineStringa As Point
    ''' <summary>
    ''' Cell whose ColoreRisultanteComposizioneColoriLabels gives the flat fill, the gradient base
    ''' colour and the ball colour.
    ''' </summary>
    Public CellaRappresentata As Cell

    Public FattoreRelativizzazione As Double

    Public LabelChartInterna As LabelReplicata
    Public LabelChartEsterna As LabelReplicata
#End Region

#Region "Disegno"

    ''' <summary>
    ''' Paints the element as a bar, filled flat or with a gradient as TipoColorazioneIstogramma
    ''' says, then outlines it in black when DrawBorder is set. NESSUNA skips the fill but still
    ''' allows the outline, while an unrecognised colouring type returns without drawing anything.
    ''' </summary>
    Public Sub DisegnaComeElementoIstogramma2D(ByVal Graphics As Graphics)

        With Me.SequenzaElementiGrafici.LinesOrHistogram2D

            Dim ThisRectangle As Rectangle

            If Not .Ruotato Then

                ' Upright: the rectangle's top-left corner is (PosizioneNearAssiale, FarEnd) and
                ' it runs Lunghezza downward.
                ThisRectangle = New Rectangle(Me.PosizioneNearAssiale, Me.FarEnd, _
                                              Me.AmpiezzaAssialeRettangolo, Me.Lunghezza)

            Else 'SE GRAFICO RUOTATO

                ' Rotated: the bar starts at CoordinataBaseChart on X and runs Lunghezza to the
                ' right.
                ThisRectangle = New Rectangle(.CoordinataBaseChart, Me.PosizioneNearAssiale, _
                                              Me.Lunghezza, Me.AmpiezzaAssialeRettangolo)

            End If

            Select Case .TipoColorazioneIstogramma
                Case Is = TipoColorazioneIstogramma.NESSUNA
                    'NONE
                Case Is = TipoColorazioneIstogramma.COLORAZIONE_SINGOLA
                    Dim ThisBrush As New SolidBrush(Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels)

                    Graphics.FillRectangle(ThisBrush, ThisRectangle)
                    ' Each fill creates and disposes its own brush, so no brush is held from one
                    ' element to the next.
                    ThisBrush.Dispose()

                ' Both gradient colours keep the cell's alpha. DarkBrushColor raises each channel
                ' by LightGain, capped at 255, and LightBrushColor lowers it by DarkGain, floored
                ' at 0. With R = 250 and both gains 20, they get R 255 and 230.
                Case Is = TipoColorazioneIstogramma.SFUMATURA_DA_SINISTRA_A_DESTRA
                    '10.November.2008
                    Dim DarkBrushColor As Color = Color.FromArgb(CInt(Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels.A), Math.Min(255, Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels.R + .LightGain), Math.Min(255, Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels.G + .LightGain), Math.Min(255, Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels.B + .LightGain))
                    Dim LightBrushColor As Color = Color.FromArgb(CInt(Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels.A), Math.Max(0, Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels.R - .DarkGain), Math.Max(0, Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels.G - .DarkGain), Math.Max(0, Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels.B - .DarkGain))

                    Dim RectangleGradient As Rectangle
                    Dim ThisLinearBrush As LinearGradientBrush

                    If Not .Ruotato Then

                        ' The gradient spans half the bar's width, floored at 1 pixel because a
                        ' brush cannot be built from an empty rectangle. Flipped tiling mirrors it
                        ' on the next half, so a 40-pixel bar shades from LightBrushColor to
                        ' DarkBrushColor over pixels 0-20 and back over 20-40.
                        RectangleGradient = New Rectangle(ThisRectangle.X, ThisRectangle.Y, _
                                                          Math.Max(ThisRectangle.Width \ 2, 1), Math.Max(ThisRectangle.Height, 1))

                        'Codice originale
                        ThisLinearBrush = New LinearGradientBrush(RectangleGradient, LightBrushColor, DarkBrushColor, LinearGradientMode.Horizontal)
                        ThisLinearBrush.WrapMode = WrapMode.TileFlipX

                    Else 'RUOTATO

                        ' Rotated: the gradient runs vertically over the top half of the bar's
                        ' height, again at least 1 pixel, and the brush's wrap mode repeats it
                        ' over the rest.
                        RectangleGradient = New Rectangle(ThisRectangle.X, ThisRectangle.Y, _
                                                          Math.Max(ThisRectangle.Width, 1), Math.Max(ThisRectangle.Height \ 2, 1))

                        'Codice originale
                        ThisLinearBrush = New LinearGradientBrush(RectangleGradient, LightBrushColor, DarkBrushColor, LinearGradientMode.Vertical)
                        ThisLinearBrush.WrapMode = WrapMode.TileFlipX

                    End If


                    ' The whole bar is filled; the brush's tiling covers the part outside
                    ' RectangleGradient.
                    Graphics.FillRectangle(ThisLinearBrush, ThisRectangle)
                    ThisLinearBrush.Dispose()

                Case Else

                    ' Unknown colouring type: returning here also skips the border.
                    Exit Sub

            End Select

            If .DrawBorder Then

                Graphics.DrawRectangle(Pens.Black, ThisRectangle)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Paints the element as a ball of BallRadius in the cell's colour, at the centre of the slot
    ''' across the axis and at FarEnd along the value axis. With PosizioneNearAssiale 100 and slot
    ''' width 31, integer division puts the centre at 115.
    ''' </summary>
    Public Sub DisegnaComeElementoBande2D(ByVal Graphics As Graphics)

        With Me.SequenzaElementiGrafici.LinesOrHistogram2D

            If Not .Ruotato Then
                Procedures_Graphics.DrawBall(Graphics, New Point(Me.PosizioneNearAssiale + Me.AmpiezzaAssialeRettangolo \ 2, Me.FarEnd), .BallRadius, Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels)
            Else
                Procedures_Graphics.DrawBall(Graphics, New Point(Me.FarEnd, Me.PosizioneNearAssiale + Me.AmpiezzaAssialeRettangolo \ 2), .BallRadius, Me.CellaRappresentata.ColoreRisultanteComposizioneColoriLabels)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Writes StringaValore next to or inside the bar, at the place PosizioneValoreSuIstogramma
    ''' selects. Nothing is drawn when ShowValues is off or the position is not one of the five
    ''' handled.
    ''' </summary>
    Public Sub DisegnaValore(ByVal Graphics As Graphics)

        With Me.SequenzaElementiGrafici.LinesOrHistogram2D

            If Not .ShowValues Then Exit Sub

            If Not .Ruotato Then

                Dim StartX As Integer

                Dim StartY As Integer

                ' Centres the text across the slot: near 100, width 40 and text width 20 give 100
                ' + 10 = 110.
                StartX = Me.PosizioneNearAssiale + CInt((Me.AmpiezzaAssialeRettangolo - Me.SizeValore.Width) / 2)

                Select Case .PosizioneValoreSuIstogramma

                    Case Is = PosizioneValoreSuIstogramma.TOP

                        ' TOP: the text's bottom edge sits on QuotaSuperiore, the same height for
                        ' every bar.
                        StartY = .QuotaSuperiore - CInt(Me.SizeValore.Height)

                    Case Is = PosizioneValoreSuIstogramma.INSIDE_TOP

                        ' INSIDE_TOP: the text's bottom edge sits ValueTopOuterDistance above the
                        ' bar's top, CoordinataBaseChart - Lunghezza.
                        StartY = .CoordinataBaseChart - Me.Lunghezza - .ValueTopOuterDistance - CInt(Me.SizeValore.Height)

                    Case Is = PosizioneValoreSuIstogramma.INSIDE_BOTTOM

                        ' INSIDE_BOTTOM: the text's top edge sits ValueTopInnerDistance below the
                        ' bar's top, inside the bar.
                        StartY = .CoordinataBaseChart - Me.Lunghezza + .ValueTopInnerDistance

                    Case Is = PosizioneValoreSuIstogramma.INSIDE_CENTERED

                        ' Centred on the bar: base 300, Lunghezza 100 and text height 14 give 200
                        ' + 43 = 243.
                        StartY = .CoordinataBaseChart - Me.Lunghezza + CInt((Me.Lunghezza - Me.SizeValore.Height) / 2)


                    Case Is = PosizioneValoreSuIstogramma.BOTTOM

                        ' BOTTOM: the text's bottom edge sits ValueBottomDistance above the base
                        ' line.
                        StartY = .CoordinataBaseChart - .ValueBottomDistance - CInt(Me.SizeValore.Height)

                    Case Else

                        Exit Sub

                End Select

                ' Reached only once a position has been chosen, right before the background and
                ' the text are drawn.
                .ImpostaTextPerValues(Graphics)

                If .DrawStyleValues.ShowBackColor Then
                    ' The background is filled before the string, so the text lies on top of it.
                    Graphics.FillRectangle(.DrawStyleValues.Brush_BackColor, StartX, StartY, Me.SizeValore.Width, Me.SizeValore.Height)
                End If

                Graphics.DrawString(Me.StringaValore, .DrawStyleValues.Font, .DrawStyleValues.Brush_Forecolor, StartX, StartY)

            Else 'IF RUOTATO

                Dim StartY As Integer
                Dim StartX As Integer

                ' Rotated charts mirror the upright cases with X as the value axis. The text is
                ' centred vertically in the slot, and the cases below pick StartX.
                StartY = Me.PosizioneNearAssiale + CInt((Me.AmpiezzaAssialeRettangolo - Me.SizeValore.Height) / 2)

                Select Case .PosizioneValoreSuIstogramma

                    Case Is = PosizioneValoreSuIstogramma.TOP

                        StartX = .QuotaSuperiore

                    Case Is = PosizioneValoreSuIstogramma.INSIDE_TOP

                        ' INSIDE_TOP: the text begins ValueTopOuterDistance past the bar's end,
                        ' CoordinataBaseChart + Lunghezza.
                        StartX = .CoordinataBaseChart + Me.Lunghezza + .ValueTopOuterDistance

                    Case Is = PosizioneValoreSuIstogramma.INSIDE_BOTTOM

                        ' INSIDE_BOTTOM: the text ends ValueTopInnerDistance before the bar's end.
                        StartX = .CoordinataBaseChart + Me.Lunghezza - .ValueTopInnerDistance - CInt(Me.SizeValore.Width)

                    Case Is = PosizioneValoreSuIstogramma.INSIDE_CENTERED

                        StartX = .CoordinataBaseChart + CInt((Me.Lunghezza - Me.SizeValore.Width) / 2)


                    Case Is = PosizioneValoreSuIstogramma.BOTTOM

                        ' BOTTOM: the text begins ValueBottomDistance to the right of the base
                        ' line.
                        StartX = .CoordinataBaseChart + .ValueBottomDistance

                    Case Else

                        Exit Sub

                End Select

                .ImpostaTextPerValues(Graphics)

                If .DrawStyleValues.ShowBackColor Then
                    Graphics.FillRectangle(.DrawStyleValues.Brush_BackColor, StartX, StartY, Me.SizeValore.Width, Me.SizeValore.Height)
                End If

                Graphics.DrawString(Me.StringaValore, .DrawStyleValues.Font, .DrawStyleValues.Brush_Forecolor, StartX, StartY)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Draws the near label in the label area beside the base of the chart. Upright charts hang
    ''' the label below PosizioneArrivoLabels from the centre of the element's slot, turned by
    ''' LabelAngle, so at 90 degrees it reads downward. Rotated charts end the label at
    ''' PosizioneArrivoLabels, centred across the slot. OrigineStringa keeps the anchor used.
    ''' </summary>
    Public Sub DisegnaLabel_Vicina(ByVal Graphics As Graphics)

        With Me.SequenzaElementiGrafici.LinesOrHistogram2D

            If Not .ShowLabels Then Exit Sub
            ' A label that was never assigned is skipped even when labels are shown.
            If Me.StringaLabel_Vicina Is Nothing Then Exit Sub

            .ImpostaTextPerLabel(Graphics)

            If Not .Ruotato Then

                Me.OrigineStringa = New Point(Me.PosizioneNearAssiale + Me.AmpiezzaAssialeRettangolo \ 2, .PosizioneArrivoLabels)

                ' Saving and restoring the state keeps the translation and rotation from affecting
                ' anything drawn after this label.
                Dim StatoGrafico As Drawing2D.GraphicsState = Graphics.Save()
                Graphics.TranslateTransform(Me.OrigineStringa.X, Me.OrigineStringa.Y)
                Graphics.RotateTransform(.LabelAngle)
                ' The text starts at the anchor and is centred on the line through it, the same
                ' placement CreaLinesOrHistogram2D measured the label area for.
                Dim RettangoloLabel As New RectangleF(0, -Me.SizeLabel_Vicina.Height / 2, Me.SizeLabel_Vicina.Width, Me.SizeLabel_Vicina.Height)
                If .DrawStyleLabels.ShowBackColor Then
                    Graphics.FillRectangle(.DrawStyleLabels.Brush_BackColor, RettangoloLabel)
                End If
                Graphics.DrawString(Me.StringaLabel_Vicina, .DrawStyleLabels.Font, .DrawStyleLabels.Brush_Forecolor, RettangoloLabel, .DrawStyleLabels.StringFormat)
                Graphics.Restore(StatoGrafico)

            Else 'RUOTATO

                ' Rotated: the label is right-aligned to PosizioneArrivoLabels, with the width
                ' rounded up so the text never crosses that line. Arrival 80 and width 37.2 give X
                ' = 42. Y centres the label across the slot.
                Me.OrigineStringa = New Point(.PosizioneArrivoLabels - CInt(Math.Ceiling(Me.SizeLabel_Vicina.Width)), Me.PosizioneNearAssiale + CInt((Me.AmpiezzaAssialeRettangolo - Me.SizeLabel_Vicina.Height) / 2))
                Me.RightEndPointStringa = New Point(.PosizioneArrivoLabels, Me.OrigineStringa.Y)

                Dim RettangoloLabel As New RectangleF(Me.OrigineStringa.X, Me.OrigineStringa.Y, Me.SizeLabel_Vicina.Width, Me.SizeLabel_Vicina.Height)
                If .DrawStyleLabels.ShowBackColor Then
                    Graphics.FillRectangle(.DrawStyleLabels.Brush_BackColor, RettangoloLabel)
                End If
                Graphics.DrawString(Me.StringaLabel_Vicina, .DrawStyleLabels.Font, .DrawStyleLabels.Brush_Forecolor, RettangoloLabel, .DrawStyleLabels.StringFormat)

            End If

        End With

    End Sub
#End Region

End Class
