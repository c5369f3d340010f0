''' <summary>
''' Base for a report object's part placed on one page. RowColCoordinateOfThePortion keys that page
''' in the designer's ListaReportPages. ContainerRectangle is what MouseSuPortion hit-tests.
''' ComputeContainerRectangle and DisegnaPorzione do nothing here; subclasses override them.
''' </summary>
Public Class PortionOfReportObject
    Public ObjectInReportDocument As ObjectInReportDocument

    Public RowColCoordinateOfThePortion As RowColCoordinate

    Public ContainerRectangle As Rectangle

    Public Function ReportPageOfThePortion() As ReportPage
        Return Me.ObjectInReportDocument.ReportDocument.ReportDesignerForm.ListaReportPages(RowColCoordinateOfThePortion)
    End Function

    Public Overridable Sub ComputeContainerRectangle()
    End Sub
    Public Sub New(ByVal ObjectInReportDocument As ObjectInReportDocument)
        Me.ObjectInReportDocument = ObjectInReportDocument
    End Sub
    Public Overridable Sub DisegnaPorzione(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Graphics As System.Drawing.Graphics, ByVal PrintMode As Boolean)
    End Sub
    ''' <summary>
    ''' Rectangle.Contains excludes the right and bottom edges; the point is passed ByRef but not
    ''' changed.
    ''' </summary>
    Public Function MouseSuPortion(ByRef MousePositionInPageCoordinates As Point) As Boolean
        Return ContainerRectangle.Contains(MousePositionInPageCoordinates)
    End Function
End Class
