''' <summary>
''' Draws the slice of a ReportImageBox's image given by SourceRectangle into ContainerRectangle,
''' applying the box's colour-key and alpha transparency settings. A mouse point is mapped back to
''' original image pixels by offsetting it from the strips' left and top edges, scaling by RatioW
''' and RatioH, and adding SourceRectangle's origin. With SourceRectangle.X=100, XLeft=40, mouse
''' X=60 and RatioW=2, X becomes 140. The strips, the ratios and SourceRectangle must be set before
''' these calls.
''' </summary>
Public Class PortionOfReportImageBox
    Inherits PortionOfReportObject

    Public StripOrizzontaleFigura As StripOrizzontaleFigura
    Public StripVerticaleFigura As StripVerticaleFigura
    Public RatioW As Double
    Public RatioH As Double
    Public SourceRectangle As Rectangle
    Public Sub New(ByVal ObjectInReportDocument As ObjectInReportDocument)
        MyBase.new(ObjectInReportDocument)
        Me.ObjectInReportDocument = ObjectInReportDocument
    End Sub
    Public Overrides Sub DisegnaPorzione(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal g As Graphics, ByVal PrintMode As Boolean)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        With CType(ObjectInReportDocument, ReportImageBox)
            AppBasics.Procedures_Graphics.DrawImageWithDoubleTransparency(g, .Image,
            ContainerRectangle,
            SourceRectangle, .UseColorTransparency, .DrawStyleTransparent.Forecolor, .UseAlphaTransparency, .AlphaTransparencyLevel)
        End With
    End Sub
    Public Function PuntoSuImmagineOriginaleDa_MousePositionCorrente_OnEditor(ByVal MousePositionInPageCoordinates As Point) As Point
        '-- Passo da coordinate mouse a coordinate strip a coordinate strip a coordinate pagina strip a coordinate pagina reale
        PuntoSuImmagineOriginaleDa_MousePositionCorrente_OnEditor.X = CInt(SourceRectangle.X + ((MousePositionInPageCoordinates.X - StripVerticaleFigura.XLeft) * RatioW))
        PuntoSuImmagineOriginaleDa_MousePositionCorrente_OnEditor.Y = CInt(SourceRectangle.Y + ((MousePositionInPageCoordinates.Y - StripOrizzontaleFigura.YTop) * RatioH))
    End Function
    Public Function PorzioneImmagineIsTrasparente() As Boolean
        With CType(ObjectInReportDocument, ReportImageBox)
            PorzioneImmagineIsTrasparente = GDIRoutines.GDIRoutines.TestIfRectIsTransparent(SourceRectangle, .Image)
        End With
    End Function
End Class
