''' <summary>
''' Draws a ReportTextBox's text and draw style inside a bordered rectangle, using high-speed
''' smoothing. ComputeContainerRectangle must run first, since both drawing and the inherited hit
''' test read ContainerRectangle.
''' </summary>
Public Class PortionOfReportTextBox
    Inherits PortionOfReportObject

    Public Sub New(ByVal ObjectInReportDocument As ObjectInReportDocument)
        MyBase.new(ObjectInReportDocument)
        Me.ObjectInReportDocument = ObjectInReportDocument
    End Sub
    ''' <summary>
    ''' The box at its position in the active mode, with its size.
    ''' </summary>
    Public Overrides Sub ComputeContainerRectangle()
        With CType(ObjectInReportDocument, ReportTextBox)
            ContainerRectangle = New Rectangle(.X, .Y, .Size.Width, .Size.Height)
        End With
    End Sub
    Public Overrides Sub DisegnaPorzione(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal g As Graphics, ByVal PrintMode As Boolean)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        With CType(ObjectInReportDocument, ReportTextBox)
            AppBasics.Procedures_Graphics.DrawTextIntoBordedRectangle(g, .StringaEDrawStyle, ContainerRectangle)
        End With
    End Sub
End Class
