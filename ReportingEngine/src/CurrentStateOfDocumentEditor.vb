Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' What lies under the mouse in a DocumentEditor: the page, the page coordinates of the pointer,
''' the object portion, and for a grid the cell, its field and any resize handle. The Setup methods
''' recompute it from the pointer; the mouse handlers of DocumentEditor read it, and TipoDragging
''' holds the drag in progress between mouse down and mouse up.
''' </summary>
Public Class CurrentStateOfDocumentEditor

    Public DocumentEditor As DocumentEditor

    Public TipoDragging As TipoDragging = TipoDragging.No
    ''' <summary>
    ''' True while a context menu of the editor is open: the mouse move handler then leaves this
    ''' state untouched, so the menu acts on the object it was opened on.
    ''' </summary>
    Public SuspendStatusMonitoring As Boolean

    ''' <summary>
    ''' Screen coordinates of the pointer when the button went down.
    ''' </summary>
    Public MousePositionAtMouseDown_OnScreen As Point
    ''' <summary>
    ''' Pointer in the coordinates of the picture box of the editor.
    ''' </summary>
    Public MousePositionOnEditor As Point
    ''' <summary>
    ''' Pointer in the unscaled coordinates of ReportPageCorrente (margins included).
    ''' </summary>
    Public MousePositionInPageCoordinates As Point

    Public ReportPageCorrente As ReportPage
    Public PortionOfReportObject_Current As PortionOfReportObject
    Public CellaCorrente As Cell
    Public LastReportFieldDetected As ReportField
    Public AppiglioOrizzontaleCorrente As AppiglioOrizzontale
    Public AppiglioVerticaleCorrente As AppiglioVerticale

    Public Sub New(ByVal DocumentEditor As DocumentEditor)
        Me.DocumentEditor = DocumentEditor
    End Sub

    ''' <summary>
    ''' Finds the page under the pointer and the pointer's page coordinates. Pages are the ones
    ''' currently laid out on the editor (ReportPage.X, Y, W, H are in editor pixels), and the
    ''' page coordinates are the editor offset divided by the zoom.
    ''' </summary>
    Public Sub SetupCurrentStateOfDocumentEditor_MouseOnly()
        ReportPageCorrente = Nothing
        MousePositionOnEditor = DocumentEditor.PictureBox1.PointToClient(Control.MousePosition)
        If DocumentEditor.PagesVisible Is Nothing Then Exit Sub
        Dim ScaleFactor As Double = DocumentEditor.ReportDesignerForm.ReportDocument.ScaleFactor_OnScreen
        For Each ReportPage As ReportPage In DocumentEditor.PagesVisible
            With ReportPage
                If New Rectangle(.X, .Y, .W, .H).Contains(MousePositionOnEditor) Then
                    ReportPageCorrente = ReportPage
                    MousePositionInPageCoordinates = New Point(CInt((MousePositionOnEditor.X - .X) / ScaleFactor), CInt((MousePositionOnEditor.Y - .Y) / ScaleFactor))
                    Exit For
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Also finds the object portion under the pointer: the frontmost one of the document, since
    ''' portions are drawn in list order. A grid portion also gives the cell (the template cell for a fused
    ''' group) and its field, and with DetectAppigli the row or column handle within reach.
    ''' Tolerance widens the hit area of every portion by that many page units, so a handle on the
    ''' outer border of a grid can be grabbed from just outside it.
    ''' </summary>
    Public Sub SetupCurrentStateOfDocumentEditor_PageObjects(ByVal MessagingSystem As MessagingSystem, _
                                                             ByVal MousePositionAlreadySet As Boolean, _
                                                             Optional ByVal DetectAppigli As Boolean = False, _
                                                             Optional ByVal Tolerance As Integer = 0)
        If Not MousePositionAlreadySet Then SetupCurrentStateOfDocumentEditor_MouseOnly()
        PortionOfReportObject_Current = Nothing
        CellaCorrente = Nothing
        LastReportFieldDetected = Nothing
        AppiglioOrizzontaleCorrente = Nothing
        AppiglioVerticaleCorrente = Nothing
        If ReportPageCorrente Is Nothing Then Exit Sub
        If ReportPageCorrente.ListOfObjectPortionsOnPage Is Nothing Then Exit Sub
        For I As Integer = ReportPageCorrente.ListOfObjectPortionsOnPage.Count - 1 To 0 Step -1
            Dim Portion As PortionOfReportObject = ReportPageCorrente.ListOfObjectPortionsOnPage(I)
            If Portion.ObjectInReportDocument.Hidden Then Continue For
            ' Objects of a background page are drawn beneath but cannot be picked here.
            If Portion.ObjectInReportDocument.ReportDocument IsNot DocumentEditor.ReportDesignerForm.ReportDocument Then Continue For
            Dim AreaSensibile As Rectangle = Portion.ContainerRectangle
            AreaSensibile.Inflate(Tolerance, Tolerance)
            If AreaSensibile.Contains(MousePositionInPageCoordinates) Then
                PortionOfReportObject_Current = Portion
                Exit For
            End If
        Next
        If PortionOfReportObject_Current Is Nothing Then Exit Sub
        If TypeOf PortionOfReportObject_Current Is PortionOfReportGridVisual Then
            With DirectCast(PortionOfReportObject_Current, PortionOfReportGridVisual)
                CellaCorrente = .DetermineCurrentCellOrTemplateCellForCurrentFusion(MousePositionInPageCoordinates)
                If CellaCorrente IsNot Nothing Then LastReportFieldDetected = CellaCorrente.ReportField
                If DetectAppigli Then
                    AppiglioVerticaleCorrente = .MouseSuAppiglioVerticale(MousePositionInPageCoordinates)
                    AppiglioOrizzontaleCorrente = .MouseSuAppiglioOrizzontale(MousePositionInPageCoordinates)
                End If
            End With
        End If
    End Sub

End Class
