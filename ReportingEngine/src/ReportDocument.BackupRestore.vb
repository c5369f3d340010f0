' ReportPage is one page of a report laid out on a row and column grid, and it holds the portions
' of report objects that fall on it. DrawPage_PrintMode paints the page onto the designer surface:
' it moves to the page origin, fills the background, draws the shadow and outline, scales, draws
' the margins, the portions and the page number, and then resets the transform. PrintPage draws
' the same portions and page number onto a printer Graphics. Only the page's RowColCoordinate is
' serialized. Restore must set the document link again before any drawing, because every drawing
' method reads settings through that link. The two RuntimeLinks classes carry those references
' into a restore.
Imports AppBasics
Imports GDIRoutines
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Wraps the designer form in one object, so it can be handed over as a single runtime link.
''' </summary>
Public Class RuntimeLinks_ReportDocument : Public ReportDesignerForm As ReportDesignerForm
    Sub New(ReportDesignerForm As ReportDesignerForm)
        Me.ReportDesignerForm = ReportDesignerForm
    End Sub

End Class

<Serializable()> Public Class ReportPage
    Implements IoggettoWithBackupRestore

#Region "Properties and variables"

    ''' <summary>
    ''' Not serialized, so it is Nothing after deserialization until Restore runs, and every drawing
    ''' method dereferences it.
    ''' </summary>
    <NonSerialized()> Public ReportDocumentContenitore As ReportDocument
    Public RowColCoordinate As RowColCoordinate

    ''' <summary>
    ''' May be Nothing. PaginaVuota and DisegnaPorzioni both treat Nothing as an empty page.
    ''' </summary>
    <NonSerialized()> Public ListOfObjectPortionsOnPage As List(Of PortionOfReportObject)

    ''' <summary>
    ''' X and Y are the page origin on the designer surface, applied by TranslateTransform. W and H
    ''' are the page size used for the background, shadow and outline. None of these is persisted.
    ''' </summary>
    <NonSerialized()> Public X As Integer
    <NonSerialized()> Public Y As Integer
    <NonSerialized()> Public H As Integer
    <NonSerialized()> Public W As Integer

#End Region

#Region "Constructor and destructor"

    Sub New(ReportDocument As ReportDocument, RowColCoordinate As RowColCoordinate)
        Me.ReportDocumentContenitore = ReportDocument
        Me.RowColCoordinate = RowColCoordinate
    End Sub

#End Region

#Region "Backup - Restore"

    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup

    End Sub

    ''' <summary>
    ''' The cast throws if RuntimeLinks is not a RuntimeLinks_ReportPage, so the caller must build
    ''' the type that RestoreLinksType reports. Only the document link comes back; the portion list
    ''' and the X/Y/W/H fields keep their defaults.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore

        With CType(RuntimeLinks, RuntimeLinks_ReportPage)
            ReportDocumentContenitore = .ReportDocument
        End With

    End Sub

    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ReportPage)
        End Get
    End Property

#End Region

#Region "Public functions"

    Function PaginaVuota() As Boolean

        If ListOfObjectPortionsOnPage Is Nothing OrElse ListOfObjectPortionsOnPage.Count = 0 Then Return True
        Return False

    End Function
    ''' <summary>
    ''' Background, shadow and outline are drawn after the translate but before the scale, so W and
    ''' H are in surface units. Margins, portions and the page number come after ScaleTransform, so
    ''' they are drawn in page units. A white back colour is skipped. ResetTransform at the end
    ''' keeps the next page's translate from stacking on this one.
    ''' </summary>
    Sub DrawPage_PrintMode(ByVal MessagingSystem As MessagingSystem)

        With Me.ReportDocumentContenitore

            .ReportDesignerForm.DocumentEditor1.GraphicSurface.TranslateTransform(X, Y)

            With .ReportPageSettings
                If .DrawStyleBackGround.ShowBackColor Then
                    If .UseBackGround_Screen Then
                        If .DrawStyleBackGround.BackColor.ToArgb <> Color.White.ToArgb Then
                            ReportDocumentContenitore.ReportDesignerForm.DocumentEditor1.GraphicSurface.FillRectangle(.DrawStyleBackGround.Brush_BackColor, 0, 0, W, H)
                        End If
                    End If
                End If
            End With

            TracciaOmbraEOutline(.ReportDesignerForm.DocumentEditor1.GraphicSurface)

            ' For example, with a scale factor of 0.5, a portion at x=200 lands 100 units to the
            ' right of X.
            .ReportDesignerForm.DocumentEditor1.GraphicSurface.ScaleTransform(.ScaleFactor_OnScreen, .ScaleFactor_OnScreen)
            TracciaMarginiUtente_PageView(.ReportDesignerForm.DocumentEditor1.GraphicSurface, .ScaleFactor_OnScreen)

            DisegnaPorzioni(MessagingSystem, ReportDocumentContenitore.ReportDesignerForm.DocumentEditor1.GraphicSurface, True)

            If .ReportPageSettings.ShowPageNumbers Then TracciaNumeroPagina(.ReportDesignerForm.DocumentEditor1.GraphicSurface)

            .ReportDesignerForm.DocumentEditor1.GraphicSurface.ResetTransform()

        End With

    End Sub
    ''' <summary>
    ''' The background is filled before the hard-margin shift, at 0,0 in printer units. For example,
    ''' with HardMarginX = 20, content at x = 100 is drawn 20 units further left than without the
    ''' shift. No ResetTransform follows here.
    ''' </summary>
    Sub PrintPage(ByVal MessagingSystem As MessagingSystem, ByVal gPrinter As Graphics)

        With ReportDocumentContenitore.ReportPageSettings

            If .DrawStyleBackGround.ShowBackColor Then
                If .UseBackGround_Print Then
                    If .DrawStyleBackGround.BackColor.ToArgb <> Color.White.ToArgb Then gPrinter.FillRectangle(.DrawStyleBackGround.Brush_BackColor, 0, 0, W, H)
                End If
            End If

        End With

        ' Questro trattina non è messa per errore, non chiedetemi perchè
        ' Vuol dire appunto che devo togliere l'original point cioè uno sfasamento causato dal fatto che per 
        ' il margine lo schermo fa partire dal lato interno del confine del margine rispetto alla stampante
        ' che parte dal bordo esterno.
        gPrinter.TranslateTransform(-ReportDocumentContenitore.ReportDesignerForm.PrintDocument1.PrinterSettings.DefaultPageSettings.HardMarginX, -ReportDocumentContenitore.ReportDesignerForm.PrintDocument1.PrinterSettings.DefaultPageSettings.HardMarginY)
        DisegnaPorzioni(MessagingSystem, gPrinter, True)

        If ReportDocumentContenitore.ReportPageSettings.ShowPageNumbers Then TracciaNumeroPagina(gPrinter)

    End Sub
    ''' <summary>
    ''' Portions are drawn in list order, so later ones paint over earlier ones. Each portion draws
    ''' itself with the Graphics it is given.
    ''' </summary>
    Sub DisegnaPorzioni(ByVal MessagingSystem As MessagingSystem, ByVal g As Graphics, ByVal PrintMode As Boolean)

        Dim PortionOfReportObject As PortionOfReportObject

        If ListOfObjectPortionsOnPage IsNot Nothing Then
            For Each PortionOfReportObject In ListOfObjectPortionsOnPage
                With PortionOfReportObject
                    .DisegnaPorzione(MessagingSystem, g, PrintMode)
                End With
            Next PortionOfReportObject
        End If

    End Sub
    ''' <summary>
    ''' The shadow lines sit half a pen width outside the right and bottom edges and start 10 units
    ''' in from the top and left. For W=800 and H=1000, the right line runs at x=802 from y=10 to
    ''' y=1004, and the bottom line runs at y=1002 from x=802 back to x=10.
    ''' </summary>
    Sub TracciaOmbraEOutline(ByVal g As Graphics)

        Dim PenOfShadow_Width As Integer = 4
        Dim PenOfShadow As New Pen(Color.Gray, PenOfShadow_Width)

        Dim HeightForShadow As Integer = 10

        With g

            .DrawLine(PenOfShadow, W + PenOfShadow_Width \ 2, HeightForShadow, W + PenOfShadow_Width \ 2, H + PenOfShadow_Width)
            .DrawLine(PenOfShadow, W + PenOfShadow_Width \ 2, H + PenOfShadow_Width \ 2, HeightForShadow, H + PenOfShadow_Width \ 2)

            Using PenOfOutline As New Pen(Color.Black, 1)
                .DrawRectangle(PenOfOutline, 0, 0, W, H)
            End Using

        End With

        PenOfShadow.Dispose()

    End Sub
    ''' <summary>
    ''' The text is "row,col" when both flags are set, only the row or only the column when one flag
    ''' is set, and empty when neither is set. The text is centred on a point given as percentages
    ''' of the page size. For example, with PercentageX = 50 and PageWidth = 800 the centre is 400,
    ''' and a 30-unit-wide string starts at 385.
    ''' </summary>
    Sub TracciaNumeroPagina(ByVal g As Graphics)

        Dim PointNumerazione As Point
        Dim Index As Integer, Index2 As Integer

        Dim NumeroPagina As String = String.Empty

        With ReportDocumentContenitore.ReportPageSettings
            If .ShowVerticalPageNumbers AndAlso .ShowHorizontalPageNumbers Then
                NumeroPagina = Me.RowColCoordinate.Row & "," & Me.RowColCoordinate.Col
            ElseIf .ShowVerticalPageNumbers Then
                NumeroPagina = Me.RowColCoordinate.Row.ToString
            ElseIf .ShowHorizontalPageNumbers Then
                NumeroPagina = Me.RowColCoordinate.Col.ToString
            End If
        End With

        Index = (ReportDocumentContenitore.ReportPageSettings.PercentageX * ReportDocumentContenitore.ReportPageSettings.PageWidth) \ 100
        Index2 = (ReportDocumentContenitore.ReportPageSettings.PercentageY * ReportDocumentContenitore.ReportPageSettings.PageHeight) \ 100

        Dim SZF = g.MeasureString(NumeroPagina, ReportDocumentContenitore.ReportPageSettings.DrawStylePageNumbers.Font, Point.Empty, ReportDocumentContenitore.ReportPageSettings.DrawStylePageNumbers.StringFormat)

        PointNumerazione = New Point(Index - CInt(SZF.Width / 2), Index2 - CInt(SZF.Height / 2))

        If ReportDocumentContenitore.ReportPageSettings.DrawStylePageNumbers.ShowBackColor Then

            ' Pads the background box by 3 units on every side, so it grows 6 units in each
            ' dimension.
            Dim DeltaXBackGround As Integer = 3
            Dim DeltaYBackGround As Integer = 3

            Dim RRBackGround As New RectangleF(PointNumerazione.X - DeltaXBackGround, PointNumerazione.Y - DeltaYBackGround, SZF.Width + DeltaXBackGround + DeltaXBackGround, SZF.Height + DeltaYBackGround + DeltaYBackGround)

            g.FillRectangle(ReportDocumentContenitore.ReportPageSettings.DrawStylePageNumbers.Brush_BackColor, RRBackGround)

        End If

        g.DrawString(NumeroPagina, ReportDocumentContenitore.ReportPageSettings.DrawStylePageNumbers.Font, ReportDocumentContenitore.ReportPageSettings.DrawStylePageNumbers.Brush_Forecolor, PointNumerazione, ReportDocumentContenitore.ReportPageSettings.DrawStylePageNumbers.StringFormat)

    End Sub
    ''' <summary>
    ''' The caption goes at the page origin and shows the scale rounded to one decimal. The margin
    ''' settings are absolute positions, not widths: with XMarginLeft = 50 and XMarginRight = 750,
    ''' the dotted rectangle is 700 wide.
    ''' </summary>
    Sub TracciaMarginiUtente_PageView(ByVal g As Graphics, ByVal ScaleFactorGrafico As Double)

        Dim PenUserMargins As New Pen(Color.LightBlue, 1)
        PenUserMargins.DashStyle = DashStyle.Dot

        Using FontCaption As New Font("Verdana", 11, FontStyle.Regular, GraphicsUnit.Pixel)
            g.DrawString("Page " & Me.RowColCoordinate.ToString & ", Scale factor " & Math.Round(ScaleFactorGrafico, 1), FontCaption, Brushes.Gainsboro, Point.Empty)
        End Using

        With ReportDocumentContenitore.ReportPageSettings

            g.DrawRectangle(PenUserMargins, .XMarginLeft, .YMarginTop, .XMarginRight - .XMarginLeft, .YMarginBottom - .YMarginTop)
            PenUserMargins.Dispose()

        End With

    End Sub

#End Region

End Class


''' <summary>
''' Carries the document reference that ReportPage.Restore reattaches.
''' </summary>
Public Class RuntimeLinks_ReportPage
    Public ReportDocument As ReportDocument

    Sub New(ReportDocument As ReportDocument)
        Me.ReportDocument = ReportDocument
    End Sub
End Class
