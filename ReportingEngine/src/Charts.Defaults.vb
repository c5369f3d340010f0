Imports AppBasics

Partial Public Class Chart

    ''' <summary>
    ''' Base defaults of every chart: a 400 x 300 bounding box with 10 pixel margins, no frame and
    ''' no fill, and a white bounding-box style, which drawing and the runtime links read without
    ''' a check. Subclasses call this first and then set their own defaults.
    ''' </summary>
    Public Overridable Sub AssignDefaults()
        BoundingBox = New Rectangle(0, 0, 400, 300)
        BoundingBoxLeftMargin = 10
        BoundingBoxRightMargin = 10
        BoundingBoxTopMargin = 10
        BoundingBoxBottomMargin = 10
        ShowBoundingBox = False
        FillBoundingBox = False
        DrawStyleBoundingBox = New DrawStyle
        With DrawStyleBoundingBox
            .BackColor = Color.White
            .OpacityPercentage_BackColor = 100
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

End Class
