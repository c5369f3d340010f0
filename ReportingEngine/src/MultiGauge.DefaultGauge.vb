Imports AppBasics

Partial Public Class MultiGauge

    ''' <summary>
    ''' A new gauge is a 200 x 200 needle gauge with a 10 pixel margin and two layers: a scale on
    ''' top of a glaze that serves as the dial. Layers are drawn from last to first, so the scale
    ''' comes first in the list.
    ''' </summary>
    Private Sub CreateDefaultGauge()
        TipoMultiGauge = PublicEnumerations.TipoMultiGauge.NeedleGauge2D
        CreateChartOfCurrentTypeIfNecessary(Nothing)
        With NeedleGauge2D
            .BoundingBox = New Rectangle(0, 0, 200, 200)
            .BoundingBoxLeftMargin = 10
            .BoundingBoxRightMargin = 10
            .BoundingBoxTopMargin = 10
            .BoundingBoxBottomMargin = 10
        End With
        Layers.Add(New ScalaGraduata(Me))
        Layers.Add(New SphericGlaze(Me))
    End Sub

End Class
