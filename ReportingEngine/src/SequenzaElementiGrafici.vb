' Holds one series of 2D graphic elements of a lines-or-histogram chart, tied to an outer chart
' label, and turns its cells into lengths, line points and drawings. MisurazioneElementi must run
' before CreaSequenzaPuntiNonNothing, because the points are built from each element's FarEnd.
' DisegnaLineaSequenzaElementiGrafici reads Points, so those must be built first. Elements whose
' cell or value is missing are skipped in every method.
Option Explicit On
Option Strict On
Imports AppBasics
Imports AppBasics.PublicEnumerations

Public Class SequenzaElementiGrafici
    'A seconda dei due estremi della sequenza di elementi, posso disegnare Lines2D o Bands2D
    Public LinesOrHistogram2D As LinesOrHistogram2D
    Public LabelChartEsterna As LabelReplicata
    Public ElementiGrafici As List(Of GraphicElement2D)

    Public Points() As Point    'Sequenza dei punti per costruire le linee

    ''' <summary>
    ''' Length is the cell value times SpazioUtile times the element's FattoreRelativizzazione,
    ''' rounded. FarEnd is measured from CoordinataBaseChart: subtracted (upward on screen) when not
    ''' rotated, added when rotated. For example, value 0.5, space 200, factor 1 and base 300 give
    ''' length 100 and FarEnd 200.
    ''' </summary>
    Sub MisurazioneElementi(SpazioUtile As Integer)
        With LinesOrHistogram2D
            If Not .Ruotato Then
                For Each Elemento In ElementiGrafici
                    With Elemento
                        If Not .CellOrValueIsNothing Then
                            .Lunghezza = CInt(CDbl(.CellaRappresentata.Value) * SpazioUtile * .FattoreRelativizzazione)
                            .FarEnd = LinesOrHistogram2D.CoordinataBaseChart - .Lunghezza

                        End If
                    End With
                Next
            Else

                For Each Elemento In ElementiGrafici
                    With Elemento
                        If Not .CellOrValueIsNothing Then
                            .Lunghezza = CInt(CDbl(.CellaRappresentata.Value) * SpazioUtile * .FattoreRelativizzazione)
                            .FarEnd = LinesOrHistogram2D.CoordinataBaseChart + .Lunghezza

                        End If
                    End With
                Next
            End If
        End With

    End Sub
    ''' <summary>
    ''' Each point sits at the middle of the element's axial span and at its FarEnd, with x and y
    ''' swapped when rotated. Missing values are dropped, so the line joins the neighbours on either
    ''' side of a gap.
    ''' </summary>
    Sub CreaSequenzaPuntiNonNothing()
        Dim Punti As New List(Of Point)
        For Each Elemento In ElementiGrafici
            With Elemento
                If Not Elemento.CellOrValueIsNothing Then
                    If Not LinesOrHistogram2D.Ruotato Then
                        Punti.Add(New Point(.PosizioneNearAssiale + .AmpiezzaAssialeRettangolo \ 2, .FarEnd))
                    Else
                        Punti.Add(New Point(.FarEnd, .PosizioneNearAssiale + .AmpiezzaAssialeRettangolo \ 2))
                    End If
                End If
            End With
        Next
        Me.Points = Punti.ToArray()
    End Sub

    ''' <summary>
    ''' The line colour is the back colour of the label's measure-or-function settings or of its
    ''' block identifier, depending on the label type. Other label types, or fewer than two points,
    ''' draw nothing.
    ''' </summary>
    Sub DisegnaLineaSequenzaElementiGrafici(Graphics As Graphics, LineSize As Integer)
        With LabelChartEsterna
            Select Case .LabelChartDistinta.TipoLabelChart
                Case TipoLabelChart.RowOfMeasure, TipoLabelChart.ColOfFunction
                    If Points.Length > 1 Then
                        Using Penna As New System.Drawing.Pen(.LabelChartDistinta.ReportFieldMeasureOFunctionForGrid.SettingsForLabelChart.DrawStyle.BackColor, LineSize)
                            Graphics.DrawLines(Penna, Points)
                        End Using
                    End If
                Case TipoLabelChart.Block
                    If Points.Length > 1 Then
                        Using Penna As New System.Drawing.Pen(.LabelChartDistinta.BlockIdentifier.SettingsForLabelChart.DrawStyle.BackColor, LineSize)
                            Graphics.DrawLines(Penna, Points)
                        End Using
                    End If
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Draws each present element as a histogram bar or a band according to the chart mode, then
    ''' its value, so the value is painted over its shape.
    ''' </summary>
    Public Sub DisegnoElementiGrafici_OggettiEValori(Graphics As System.Drawing.Graphics)
        With LinesOrHistogram2D
            Select Case .TypeOfLinesOrHistogram2DMode
                Case TypeOfLinesOrHistogram2D.Histogram2D
                    For Each Elemento In ElementiGrafici
                        With Elemento
                            If Not .CellOrValueIsNothing Then
                                .DisegnaComeElementoIstogramma2D(Graphics)
                                .DisegnaValore(Graphics)
                            End If
                        End With
                    Next

                Case TypeOfLinesOrHistogram2D.Bands2D
                    For Each Elemento In ElementiGrafici
                        With Elemento
                            If Not .CellOrValueIsNothing Then
                                .DisegnaComeElementoBande2D(Graphics)
                                .DisegnaValore(Graphics)
                            End If
                        End With
                    Next
            End Select

        End With
    End Sub
    ''' <summary>
    ''' Draws the label next to each element that has a cell and value.
    ''' </summary>
    Public Sub DisegnoElementiGrafici_Labels(Graphics As System.Drawing.Graphics)
        For Each Elemento In ElementiGrafici

            With Elemento
                If Not .CellOrValueIsNothing Then


                    .DisegnaLabel_Vicina(Graphics)

                End If
            End With
        Next

    End Sub


End Class
